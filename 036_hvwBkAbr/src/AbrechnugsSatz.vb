''' <summary>
''' Builds new DataTable rows for the kind passed to the constructor: year, object number and kind
''' are filled in, the other fields get zero, empty or fixed defaults, and the unit number is kept
''' only when HatBeHeNr is true.
''' </summary>
Public Class AbrechnugsSatz
    Private _abrArt As AbrArt
    Public Sub New(abrArt As AbrArt)
        _abrArt = abrArt
    End Sub
    Public ReadOnly Property HatBeHeNr As Boolean
        Get
            ' Only the three kinds BkObjekt, OenormObjekt and OenormRuecklagen give False; any
            ' other kind gives True.
            If _abrArt = AbrArt.BkObjekt Or _abrArt = AbrArt.OenormObjekt Or _abrArt = AbrArt.OenormRuecklagen Then Return False Else Return True
        End Get
    End Property
    ''' <summary>
    ''' The table must have every column set below. The row is created from the table's schema but
    ''' not added to it, so the caller must add it.
    ''' </summary>
    Public Function InitAbrZeile(dt As DataTable, auswJahr As Integer,
                                 auswObjNr As Integer, auswBeNr As Integer) As DataRow
        Dim neueZeile As DataRow
        neueZeile = dt.NewRow
        With neueZeile
            .Item("AbrJahr") = auswJahr
            .Item("AbrObjNr") = auswObjNr
            ' For example, with kind BkObjekt and auswBeNr 5, this column is 0.
            .Item("AbrHeBeNr") = IIf(HatBeHeNr, auswBeNr, 0)
            .Item("AbrBnBnNr") = 0
            .Item("AbrPos") = 0
            .Item("AbrFortlNr") = 0
            .Item("AbrArt") = _abrArt
            .Item("AbrUnterArt") = 0
            .Item("AbrErgBetrag") = 0
            .Item("AbrErgSH") = ""
            ' The three date columns get the same fixed date instead of staying empty.
            .Item("AbrVonDatum") = CDate("30.12.1899")
            .Item("AbrBisDatum") = CDate("30.12.1899")
            .Item("AbrDurchfDatum") = CDate("30.12.1899")
            .Item("AbrJournalNr") = 0
            .Item("AbrMwstProz") = 0
        End With
        Return neueZeile
    End Function


End Class
