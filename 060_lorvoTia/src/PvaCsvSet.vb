' Holds one split CSV bank-statement line as twelve string fields and converts it into a new,
' unattached row of a caller-supplied work table. The conversion first assigns object, unit and
' payer numbers from the padded multipurpose field. If that leaves the row unbookable, it tries a
' match by IBAN, then by payer name, then by name parts with amount and value date. It then fills
' the fixed columns, validates amount and date, and adds a bank-connection line only for a
' complete assignment.
Imports hvwDbAccessor

Public Class PvaCsvSet
    Public Kontoauszugsnummer As String
    Public Kontoauszugsdatum As String
    Public ValutaDatum As String
    Public IbanAuftraggeber As String
    Public BicAuftraggeber As String
    Public NameAuftraggeber As String
    Public Betrag As String
    Public DDObjBeBnNr As String
    Public BankÜberweisungsReferenz As String
    Public VWZ As String
    Public ObjektKategorie As String
    Public VerarbeitetKz As String

    Public Sub New(ByVal parts() As String)
        ' With fewer than twelve parts the constructor exits silently and every field stays
        ' Nothing, so a later conversion call fails inside its Try and returns Nothing.
        If parts.Length < 12 Then Exit Sub
        Kontoauszugsnummer = parts(0)
        Kontoauszugsdatum = parts(1)
        ValutaDatum = parts(2)
        IbanAuftraggeber = parts(3)
        BicAuftraggeber = parts(4)
        NameAuftraggeber = parts(5)
        Betrag = parts(6)
        DDObjBeBnNr = parts(7)
        BankÜberweisungsReferenz = parts(8)
        VWZ = parts(9)
        ObjektKategorie = parts(10)
        VerarbeitetKz = parts(11)
    End Sub

    Public Function ConvertPvaCsvSetToWrkDataSet(ByVal wrkTabelle As DataTable, ByVal buchungsDatum As Date,
                                                       ByVal verarbBuchJahr As Integer, ByVal dbMandant As DbAccessor,
                                                       ByVal info As hvwZwInfo.hvwZwInfo, ByVal belegNr As Integer) As DataRow
        Try
            Dim CsvBuchungsRow As DataRow = wrkTabelle.NewRow()
            Dim strMehrzweckfeldSet As String = DDObjBeBnNr
            ' The field is normalised to exactly twelve characters: "12345" becomes
            ' "000000012345", and a longer value keeps only its first twelve characters.
            If strMehrzweckfeldSet.Length < 12 Then strMehrzweckfeldSet = strMehrzweckfeldSet.PadLeft(12, "0"c)
            strMehrzweckfeldSet = strMehrzweckfeldSet.Substring(0, 12)
            ZerlegeMehrzweckfeldSetZuordnung(CsvBuchungsRow, strMehrzweckfeldSet, buchungsDatum, verarbBuchJahr, dbMandant, info)
            CsvBuchungsRow("ZiOriginalVerwendzweck") = strMehrzweckfeldSet

            ' The fallback runs only when the first assignment left an unbookable note and at
            ' least one of the three numbers is zero.
            If (CsvBuchungsRow("ZiUnverbuchbarInfo").ToString.Length > 0) And
            ((CsvBuchungsRow("ZiObjNr") = 0) Or (CsvBuchungsRow("ZiBeNr") = 0) Or (CsvBuchungsRow("ZiBnNr") = 0)) Then
                Dim tempDataRow As DataRow = FindObjBeBnBy(IbanAuftraggeber, "BnBankIBAN", dbMandant, info)
                If tempDataRow Is Nothing Then tempDataRow = FindObjBeBnBy(NameAuftraggeber, "BnBankAuftraggeber", dbMandant, info)
                ' A hit from the IBAN or name lookup is used only if ObjChekk accepts it for the
                ' booking date. A rejected hit still falls through to the name-parts search.
                If tempDataRow IsNot Nothing AndAlso ObjChekk(tempDataRow("BnBankObjNr"), tempDataRow("BnBankBeNr"), tempDataRow("BnBankBnNr"), buchungsDatum, dbMandant) Then
                    CsvBuchungsRow("ZiObjNr") = tempDataRow("BnBankObjNr")
                    CsvBuchungsRow("ZiBeNr") = tempDataRow("BnBankBeNr")
                    CsvBuchungsRow("ZiBnNr") = tempDataRow("BnBankBnNr")
                    CsvBuchungsRow("ZiUnverbuchbarInfo") = ""
                    CsvBuchungsRow("ZiUnverbuchbar") = 0
                Else ' erster Versuch erfolglos, etzt zweiter Versuch, nun mit den Namensteilen
                    ' z.B. Informationsstand (i.S.) oder Gzbl.
                    Dim tempValutaDatum As Date = buchungsDatum
                    ' ValutaDatum is expected as yyyyMMdd and is rearranged to dd.MM.yyyy. A value
                    ' shorter than eight characters makes Substring throw, which ends in the
                    ' Catch.
                    If IsDate(ValutaDatum.Substring(6, 2) & "." & ValutaDatum.Substring(4, 2) & "." & ValutaDatum.Substring(0, 4)) Then
                        tempValutaDatum = ValutaDatum.Substring(6, 2) & "." & ValutaDatum.Substring(4, 2) & "." & ValutaDatum.Substring(0, 4)
                    End If
                    Dim tempBetrag As Decimal = 0
                    If IsNumeric(Betrag) Then
                        ' This is an implicit String-to-Decimal conversion, guarded by IsNumeric
                        ' so that a bad amount searches with 0.
                        tempBetrag = Betrag
                    End If
                    Dim tempDataRow2 As DataRow = FindBnByNamensteile(NameAuftraggeber, tempBetrag, tempValutaDatum, dbMandant, info)
                    If tempDataRow2 IsNot Nothing Then
                        CsvBuchungsRow("ZiObjNr") = tempDataRow2("BnObjNr")
                        CsvBuchungsRow("ZiBeNr") = tempDataRow2("BnBeNr")
                        CsvBuchungsRow("ZiBnNr") = tempDataRow2("BnBnNr")
                        CsvBuchungsRow("ZiUnverbuchbarInfo") = ""
                        CsvBuchungsRow("ZiUnverbuchbar") = 0
                    End If
                End If

            End If

            ' The row is not added to the table here. The caller must add each row before the next
            ' call, or ZiNr values repeat.
            CsvBuchungsRow("ZiNr") = wrkTabelle.Rows.Count + 1
            CsvBuchungsRow("ZiAuszNr") = 0
            CsvBuchungsRow("ZiBereichKz") = ""
            CsvBuchungsRow("ZiSymbol") = 0
            CsvBuchungsRow("ZiUmsArt") = 40
            CsvBuchungsRow("ZiText") = ""
            CsvBuchungsRow("ZiKontoZahlpfl") = 0
            CsvBuchungsRow("ZiInstZahlpfl") = 0
            CsvBuchungsRow("ZiIBAN") = IbanAuftraggeber
            CsvBuchungsRow("ZiBIC") = BicAuftraggeber
            CsvBuchungsRow("ZiAuftraggeber") = NameAuftraggeber
            CsvBuchungsRow("ZiObjKategorie") = ObjektKategorie
            ' A caller-supplied nonzero belegNr wins. Otherwise the statement number is parsed,
            ' and an unparsable number leaves 0.
            If belegNr = 0 Then Integer.TryParse(Kontoauszugsnummer, belegNr)
            CsvBuchungsRow("ZiBelegNr") = belegNr

            Dim myBetrag As Decimal = 0
            ' An unparsable amount stays 0 and is therefore treated as invalid below.
            Decimal.TryParse(Betrag, myBetrag)
            CsvBuchungsRow("ZiBetrag") = myBetrag

            If myBetrag <= 0 Then
                MsgBox("Ungültigen Buchungsbetrag erkannt: " & Betrag, MsgBoxStyle.Critical, "Ungültiger Buchungsbetrag")
                ' An existing unbookable reason is kept, and only a row not yet marked gets the
                ' amount message.
                If CsvBuchungsRow("ZiUnverbuchbar") = 0 Then
                    CsvBuchungsRow("ZiUnverbuchbar") = True
                    CsvBuchungsRow("ZiUnverbuchbarInfo") = "Ungültiger Buchungsbetrag"
                End If
                ' The early return leaves ZiDatum unset and skips the bank-connection line, but
                ' the row is still returned for display.
                Return CsvBuchungsRow
            End If


            If Not IsDate(ValutaDatum.Substring(6, 2) & "." & ValutaDatum.Substring(4, 2) & "." & ValutaDatum.Substring(0, 4)) Then
                MsgBox("Ungültiges Buchungsdatum erkannt: " & ValutaDatum, MsgBoxStyle.Critical, "Ungültiges Buchungsdatum")
                If CsvBuchungsRow("ZiUnverbuchbar") = 0 Then
                    CsvBuchungsRow("ZiUnverbuchbar") = True
                    CsvBuchungsRow("ZiUnverbuchbarInfo") = "Ungültiges Buchungsdatum"
                End If
                Return CsvBuchungsRow
            End If

            ' This repeats the same dd.MM.yyyy rearrangement that was just validated, relying on
            ' the implicit String-to-Date conversion.
            Dim myDatum As Date = ValutaDatum.Substring(6, 2) & "." & ValutaDatum.Substring(4, 2) & "." & ValutaDatum.Substring(0, 4)
            CsvBuchungsRow("ZiDatum") = myDatum

            ' A bank-connection line is added only for a fully assigned row whose note does not
            ' report missing Obj-/Be-/Bn numbers.
            If (CsvBuchungsRow("ZiObjNr") > 0) And (CsvBuchungsRow("ZiBeNr") > 0) And (CsvBuchungsRow("ZiBnNr") > 0) _
                        And (CsvBuchungsRow("ZiUnverbuchbarInfo").ToString.IndexOf("Obj-/Be-/Bn-Nummer ist nicht vorhanden: ") < 0) Then
                AddBankverbindungsZeile(CsvBuchungsRow, dbMandant)
            End If

            Return CsvBuchungsRow
        Catch ex As Exception
            ' Any exception is reported through the shared error handler, and Nothing is returned,
            ' so callers must handle a missing row.
            info.AllgError.ProgrammName = "frmEinzüge, in ConvertPvaCsvSetToWrkDataSet" : info.AllgError.VbStandardFehler(ex) : Return Nothing
        End Try
    End Function
End Class
