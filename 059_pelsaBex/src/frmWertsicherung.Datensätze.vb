' Holds the data routines behind frmWertsicherung: VoSelect loads a unit's current charge lines
' into VoData, NutzflEntnahme reads one key amount of the unit, WsVoUpdaten writes a new charge
' period, and NeuerWsBrief2Datensatz records each changed line in Iv2Data and the BeWertsBriefe2
' table. VoSelect and WsVoUpdaten derive their reference date the same way, from ObjHvStatusDatum
' or, when chkMitGueltigAbDatum is checked, the first of the month typed into inpGueltigAbDatum.
' Iv2Data must exist with its Iv2 columns before NeuerWsBrief2Datensatz or
' GetBeWertsBriefe2ObjBePo runs. PostenBetragNeu must be set before WsVoUpdaten unless the caller
' passes its own amount.
Imports hvwDbAccessor
Imports quariRa
Imports System.Data
Imports ixtaVik
Imports hvwAllgError
Imports System.Drawing
Imports System.Windows.Forms

Imports hvwZwInfo


Partial Public Class frmWertsicherung
    Inherits quariRa.hvwStandardForm

#Region "Member Declarations"

    ''' <summary>
    ''' Holds the rows that NeuerWsBrief2Datensatz also inserts into BeWertsBriefe2, so
    ''' GetBeWertsBriefe2ObjBePo can find them without a database query.
    ''' </summary>
    Dim Iv2Data As DataTable

    ''' <summary>
    ''' Amount that WsVoUpdaten writes whenever its caller passes no nonzero WsNeuerBetrag.
    ''' </summary>
    Dim PostenBetragNeu As Decimal
    Dim fehlerText As String

    ''' <summary>
    ''' Set by WsVoUpdaten when the user declines a takeover with a past date; fehlerText then holds
    ''' the reason. Nothing in this file resets it.
    ''' </summary>
    Dim abbruchWegenVoDatumInVergangenheit As Boolean
    ''' <summary>
    ''' Only ever set to True here, once the user has confirmed a past-date takeover.
    ''' </summary>
    Dim VoÜbernahmeInVergangenheitIstBestätigt As Boolean

#End Region

#Region "UserControls"

#End Region

#Region "Subroutines"
    ''' <summary>
    ''' Builds one Iv2Data row from the unit row and a charge row of VoData, then inserts the same
    ''' values into BeWertsBriefe2. voRow must carry the VoPo and Po columns read below. The
    ''' optional dates override voRow's dates only when given.
    ''' </summary>
    Private Sub NeuerWsBrief2Datensatz(ByVal beRow As DataRow, _
                                       ByVal postenBetragAlt As Decimal,
                                       ByVal neuerPostenBetrag As Decimal,
                                       ByVal voRow As DataRow, _
                                       ByVal poInfoKennz As Integer,
                                       Optional ByVal voPoAbDatum As Date = #12/30/1899#, _
                                       Optional ByVal voPoBisDatum As Date = #12/30/1899#)

        Dim iv2NeuRow As DataRow
        Dim sqlStr As String

        iv2NeuRow = Iv2Data.NewRow()

        With iv2NeuRow
            .Item("Iv2ObjNr") = beRow.Item("BeObjNr")
            .Item("Iv2BeNr") = beRow.Item("BeBeNr")
            .Item("Iv2PoNr") = voRow.Item("VoPoNr")
            .Item("Iv2PoBetragAlt") = postenBetragAlt
            .Item("Iv2PoBetragNeu") = neuerPostenBetrag
            .Item("Iv2PoMwstProzent") = voRow.Item("VoPoMwstProzent")
            .Item("Iv2PoIndexKennz") = voRow.Item("PoIndexKennz")
            .Item("Iv2PoArtKennz") = voRow.Item("PoArtKennz")
            .Item("Iv2PoInfoKennz") = poInfoKennz
            .Item("Iv2PoAbDatum") = voRow.Item("VoPoAbDatum")
            ' The default 12/30/1899 lies below the 01.01.1900 threshold, so an omitted argument
            ' keeps voRow's date. The string is converted to a Date for the comparison.
            If voPoAbDatum > "01.01.1900" Then
                .Item("Iv2PoAbDatum") = voPoAbDatum
            End If
            .Item("Iv2PoBisdatum") = voRow.Item("VoPoBisDatum")
            If voPoBisDatum > "01.01.1900" Then
                .Item("Iv2PoBisdatum") = voPoBisDatum
            End If
        End With

        Iv2Data.Rows.Add(iv2NeuRow)

        ' The insert text is built from the row just added, so the table row and the in-memory row
        ' hold the same values.
        sqlStr = ConvertIv2FieldsIntoString(iv2NeuRow)

        InsertIntoTest("BeWertsBriefe2", sqlStr)

    End Sub

    ''' <summary>
    ''' Returns the first Iv2Data row for this object, unit and charge number, or Nothing when there
    ''' is none. The filter gives no sort order, so with duplicates any one of them may come first.
    ''' </summary>
    Private Function GetBeWertsBriefe2ObjBePo(objNr As Integer, beNr As Integer, poNr As Integer) As DataRow

        Dim tmparray() As DataRow

        tmparray = Iv2Data.Select("Iv2ObjNr = " & objNr & " And Iv2BeNr = " & beNr & " And Iv2PoNr = " & poNr, "")
        If tmparray Is Nothing OrElse tmparray.Length = 0 Then
            Return Nothing
        End If

        Return tmparray(0)

    End Function

    ''' <summary>
    ''' Returns the address number of the unit's current tenant, found through BeAktuellBnNr.
    ''' Returns -1 when there is no such tenant or AdrNr is null. After an exception, which is
    ''' reported, the function also returns -1.
    ''' </summary>
    Private Function GetAdressNummer(ByVal objNr As Integer, ByVal beNr As Integer) As Integer
        Dim dt As DataTable
        Dim sqlStr As String
        Try

            ' The join is on all three keys, so the current tenant number only counts for the same
            ' object and unit.
            sqlStr = " SELECT AdrNr" +
                " FROM (BestandseinheitsDaten" +
                " INNER JOIN BestandnehmerDaten ON " +
                "(BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr) " +
                " AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr)" +
                " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)) " +
                " WHERE BeObjNr = " & objNr & " AND BeBeNr = " & beNr

            dt = dbMandant.GetDatenAsDataTable(sqlStr)
            If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse dt.Rows(0).IsNull("AdrNr") Then
                Return -1
            End If

            Return CInt(dt.Rows(0).Item("AdrNr"))
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in GetAdressNummer"
            err.VbStandardFehler(ex)
            Return -1
        End Try

    End Function


    ''' <summary>
    ''' Writes a new charge period for one charge number of the unit through
    ''' hvwVoAktualisieren_NeueDBCON. It does nothing after an earlier error. It stops early,
    ''' setting abbruchWegenVoDatumInVergangenheit, when the user declines a past start date.
    ''' </summary>
    Private Sub WsVoUpdaten(ByVal BeRow As DataRow, _
                Byval WsPoNr As Integer, Byval WsPoMwstProzent As Decimal, _
                Optional ByVal WsPoBisDatum As Date = #12/31/2099#, _
                Optional ByVal WsPoAbDatum As Date = #12/31/1899#, Optional ByVal WsNeuerBetrag As Decimal = 0.0)

        Try
            If FehlerEingetreten Then Exit Sub

            Dim VoAkt As New hvwVoAktualisieren_NeueDBCON(Me.Info, Me.dbMandant, False, False, False)

            Dim WsDatum As Date = ObjData.Rows(0).Item("ObjHvStatusDatum")
            ' inpGueltigAbDatum holds month and year, and the "01." prefix turns it into the first
            ' of that month. It replaces the status date only while that date is still before
            ' WsPoBisDatum.
            If IsDate("01." & Me.inpGueltigAbDatum.Text) And Me.chkMitGueltigAbDatum.Checked Then
                If WsDatum < WsPoBisDatum Then
                    WsDatum = CDate("01." & Me.inpGueltigAbDatum.Text)
                End If
            End If

            ' When DifferenzTageKleiner15 flags the start date, the user must confirm. Declining
            ' returns before anything is written.
            Dim sDatValid = DifferenzTageKleiner15(WsDatum)
            If sDatValid Then
                If Not BestätigenDerVoÜbernahmeInVergangenheit(BeRow.Item("BeObjNr"), CDate(ObjData.Rows(0).Item("ObjHvStatusDatum")), WsDatum) Then
                    abbruchWegenVoDatumInVergangenheit = True
                    fehlerText = "Frist der Übernahme in die Vorschreibung kleiner 14 Tage"
                    Exit Sub
                Else
                    VoÜbernahmeInVergangenheitIstBestätigt = True
                End If
            End If

            ' The charge's own start date replaces WsDatum only after the confirmation, so that
            ' check always used the status or valid-from date. The default 12/31/1899 stays below
            ' the threshold and counts as not given.
            If WsPoAbDatum > "01.01.1900" Then
                WsDatum = WsPoAbDatum
            End If

            Dim PostenBetrag As Decimal
            PostenBetrag = PostenBetragNeu

            ' Zero means "not given", so an explicit amount of 0 falls back to PostenBetragNeu.
            If WsNeuerBetrag <> 0.0 Then
                PostenBetrag = WsNeuerBetrag
            End If

            ' siehe auch frmIndexsteigerung; es ist jetzt egal ob Vo neu angelegt oder upgedatet wird
            VoAkt.bSubBn = Me.bSubBn

            ' The period runs from WsDatum to WsPoBisDatum, which defaults to 12/31/2099. The
            ' remaining arguments are fixed: 2, two MinValue dates and three zeros.
            VoAkt.NeueVoPeriode(WsDatum, WsPoBisDatum,
                                        PostenBetrag,
                                        BeRow.Item("BeObjNr"), BeRow.Item("BeBeNr"), WsPoNr, 2,
                                        WsPoMwstProzent, Date.MinValue, Date.MinValue, 0, 0, 0)
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in WsVoUpdaten"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the unit's BeSchlBetrag at the object's ObjNutzflSchlnr position, valid on
    ''' Info.Monatsstatus. It returns 0 when no row matches, and also after a reported exception,
    ''' since the function then ends without a Return.
    ''' </summary>
    Private Function NutzflEntnahme(ByVal BeRow As DataRow) As Decimal

        Try
            Dim NutzflSchlPos As Integer
            Dim NutzflBetrag As Decimal

            With Me.ObjData.Rows(0)
                ' A key number of 0 falls back to position 1.
                If .Item("ObjNutzflSchlnr") = 0 Then
                    NutzflSchlPos = 1
                Else
                    NutzflSchlPos = CInt(.Item("ObjNutzflSchlnr"))
                End If
            End With
            NutzflBetrag = 0
            Dim selStr As String = _
                "SELECT BeSchlBetrag FROM BeSchlDaten  WHERE " & _
                " BeSchlObjNr = " & BeRow.Item("BeObjNr") & _
                " AND BeSchlBeNr = " & BeRow.Item("BeBeNr") & _
                " AND BeSchlSchlPos = " & NutzflSchlPos & " AND " & _
                "DateValue('" & Info.Monatsstatus & "') " & _
                "between BeSchlAbdatum and BeSchlBisdatum "
            Dim NutzflSchlDt As DataTable = dbMandant.GetDatenAsDataTable(selStr)
            With NutzflSchlDt
                If .Rows.Count > 0 Then
                    NutzflBetrag = CDec(.Rows(0).Item("BeSchlBetrag"))
                End If
            End With
            Return NutzflBetrag
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in NutzflEntnahme"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Loads into VoData the unit's charge lines valid on the reference date, from Vorschreibungen
    ''' or, when bSubBn is set, from SubVorschreibungen. On an exception the error is reported and
    ''' VoData keeps its previous content.
    ''' </summary>
    Private Sub VoSelect(ByVal BeRow As DataRow)


        Try
            Dim FactorIndexMonate As Integer
            Dim FactorIndex3Monate As Integer
            Dim FactorIndex6Monate As Integer

            Dim HvStatusDatum As Date = ObjData.Rows(0).Item("ObjHVStatusDatum")
            If IsDate("01." & Me.inpGueltigAbDatum.Text) AndAlso Me.chkMitGueltigAbDatum.Checked Then

                HvStatusDatum = CDate("01." & Me.inpGueltigAbDatum.Text)
            End If

            ' Month codes run 2 to 13, quarter codes 14 to 16 by the month's place in its quarter,
            ' and half-year codes 17 to 22 by its place in its half-year. For a May date this
            ' gives 6, 15 and 21.
            FactorIndexMonate = DatePart("M", HvStatusDatum) + 1
            Select Case DatePart("M", HvStatusDatum)
                Case 1, 4, 7, 10
                    FactorIndex3Monate = 14
                Case 2, 5, 8, 11
                    FactorIndex3Monate = 15
                Case 3, 6, 9, 12
                    FactorIndex3Monate = 16
            End Select

            Select Case DatePart("M", HvStatusDatum)
                Case 1, 7
                    FactorIndex6Monate = 17
                Case 2, 8
                    FactorIndex6Monate = 18
                Case 3, 9
                    FactorIndex6Monate = 19
                Case 4, 10
                    FactorIndex6Monate = 20
                Case 5, 11
                    FactorIndex6Monate = 21
                Case 6, 12
                    FactorIndex6Monate = 22
            End Select

            ' A line passes when PoVarKz is below 2 or equals the month, quarter or half-year code
            ' just computed. In the May example, lines with PoVarKz 6, 15 or 21 are kept and other
            ' codes from 2 to 22 are dropped.
            Dim VersatzMinusEins As String = " AND (((PoVarKz >= 2 AND PoVarKz <= 13 AND " & FactorIndexMonate & " = PoVarKz) or (PoVarKz < 2))"
            VersatzMinusEins = VersatzMinusEins & " OR ((PoVarKz >= 14 AND PoVarKz <= 16 AND " & FactorIndex3Monate & " = PoVarKz) or (PoVarKz < 2))"
            VersatzMinusEins = VersatzMinusEins & " OR ((PoVarKz >= 17 AND PoVarKz <= 22 AND " & FactorIndex6Monate & " = PoVarKz) or (PoVarKz < 2)))"

            ' damit erfolgt auch die Analyse der asBn-Vorschreibung nach dem 01.1.2004?!?!?
            If Not Me.bSubBn Then
                ' Lines with PoVarKz 1 are kept only when they start exactly on the reference
                ' date.
                VersatzMinusEins += " AND ((PoVarKz = 1 AND VoPoAbdatum = DateValue('" & HvStatusDatum & "')) or (PoVarKz <> 1)) "
            Else
                VersatzMinusEins += " AND ((PoVarKz = 1 AND SubVoPoAbdatum = DateValue('" & HvStatusDatum & "')) or (PoVarKz <> 1)) "
            End If

            If Not Me.bSubBn Then
                ' Types 1 and 46 need a nonzero amount, type 2 is kept even at zero, and VoPoBnNr
                ' must be below 10000. PoArtKennz descending puts higher types first, then lines
                ' follow by charge number.
                Me.VoData = Me.dbMandant.GetDatenAsDataTable("SELECT PoKurzBezeich, PoArtKennz, PoIndexKennz, PoVarKz, " & _
                                    "VoPoObjNr, VoPoBeNr, VoPoNr, " & _
                                    "VoPoBetrag, VoPoMwstProzent, VoPoÄndArt, VoPoAbDatum, VoPoBisDatum " & _
                                "FROM Vorschreibungen LEFT JOIN AllgPostenDaten ON " & _
                                        "Vorschreibungen.VoPoNr = AllgPostenDaten.PoNr " & _
                                "WHERE " & _
                                    " VoPoObjNr = " & BeRow.Item("BeObjNr") & _
                                    " AND VoPoBeNr = " & BeRow.Item("BeBeNr") & _
                                    " AND (((AllgPostenDaten.PoArtKennz = 1 OR AllgPostenDaten.PoArtKennz = 46) " & _
                                    " AND VoPoBetrag <> 0) OR AllgPostenDaten.PoArtKennz = 2) " & _
                                    " AND VoPoBnNr < 10000 " & _
                                    " AND DateValue('" & HvStatusDatum.ToShortDateString & "') " & _
                                    " between VoPoAbdatum and VoPoBisdatum " & VersatzMinusEins & _
                                " ORDER BY PoArtKennz DESC, VoPoNr")
            Else
                ' Here all three types need PoIndexKennz = 1 and a nonzero amount, and there is no
                ' VoPoBnNr limit. The columns carry the SubVoPo prefix.
                Me.VoData = Me.dbMandant.GetDatenAsDataTable("SELECT PoKurzBezeich, PoArtKennz, PoIndexKennz, PoVarKz, " & _
                                      "SubVoPoObjNr, SubVoPoBeNr, SubVoPoNr, " & _
                                      " SubVoPoBetrag, SubVoPoMwstProzent, SubVoPoÄndArt, SubVoPoAbDatum, SubVoPoBisDatum " & _
                                      "FROM SubVorschreibungen LEFT JOIN AllgPostenDaten ON " & _
                                      "SubVorschreibungen.SubVoPoNr = AllgPostenDaten.PoNr " & _
                                      "WHERE " & _
                                      " SubVoPoObjNr = " & BeRow.Item("BeObjNr") & _
                                      " and SubVoPoBeNr = " & BeRow.Item("BeBeNr") & _
                                      " AND ((AllgPostenDaten.PoArtKennz = 1 OR AllgPostenDaten.PoArtKennz = 2 OR AllgPostenDaten.PoArtKennz = 46) " & _
                                      " AND AllgPostenDaten.PoIndexKennz = 1) " & _
                                      " and SubVoPoBetrag <> 0 " & _
                                      " AND " & _
                                      " DateValue('" & HvStatusDatum.ToShortDateString & "') " & _
                                      " between SubVoPoAbdatum and SubVoPoBisdatum " & VersatzMinusEins & _
                                      " ORDER BY PoArtKennz DESC, SubVoPoNr")
            End If

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in VoSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region

End Class
