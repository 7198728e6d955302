' Defines the record types from which the form builds its sheet lines. DetailBuchung turns one
' booking data row into a BuchungsZeile. SaldoBuchung builds one from a given balance amount and
' text. Both copy kind, heading and formatted position from the Konto's Aufwand, so the Konto must
' have Aufwand set before either is constructed. The four-argument Konto constructor does that
' from its padded position.
Imports System.Data.SqlClient
Imports combit.ListLabel24
Imports AuswahlObjBeBn

Partial Public Class frmBeiblatt_NEU
    Inherits quariRa.hvwStandardForm

    Public Enum EinnahmenAusgaben

        Einnahmen = 1
        Ausgaben = 2
        InstandSetzung = 10

    End Enum

    Private Enum ZeileKZ

        EinnAusg = 1
        Afa = 2
        Buchungen = 3
        EinnVerrFrei = 4
        Rücklagen = 98
        ZehntelZeile = 99

    End Enum

    Partial Friend Class DetailBuchung

        Public Sub New(ByVal buchungsRow As DataRow, ByVal objNr As Integer, ByVal konto As Konto)

            BuchungsZeile = New BuchungsZeile

            BuchungsZeile.ObjNr = objNr

            BuchungsZeile.EinnahmenAusgabenKennzeichen = konto.Aufwand.Art
            BuchungsZeile.EinnahmenAusgabenText = konto.Aufwand.Überschrift
            BuchungsZeile.FormatiertePosition = konto.Aufwand.FormatiertePositionsNummer


            BuchungsZeile.Text = buchungsRow("BuText1").ToString

            ' The amount is taken as stored, and debit rows ("S", any case) are negated. For
            ' example, BuBetrag 150 with BuSH "s" gives -150, while any other BuSH keeps 150.
            BuchungsZeile.Betrag = buchungsRow("BuBetrag").ToString
            If buchungsRow("BuSH").ToString.ToUpper = "S" Then
                BuchungsZeile.Betrag = (CDec(buchungsRow("BuBetrag")) * -1).ToString
            End If

            BuchungsZeile.Konto = konto

            ' The date is shown as dd.MM.yyyy, and the receipt number is zero-padded to five
            ' digits, so 42 becomes 00042.
            BuchungsZeile.Datum = Format(buchungsRow("BuDatum"), "dd.MM.yyyy")
            BuchungsZeile.Beleg = Format(buchungsRow("BuBelegNr"), "00000")

        End Sub

    End Class

    Friend Class SaldoBuchung

        Public Property BuchungsZeile As BuchungsZeile

        Public Sub New(ByVal saldoBetrag As Decimal, ByVal objNr As Integer, ByVal konto As Konto, ByVal buchungsText As String)

            BuchungsZeile = New BuchungsZeile

            BuchungsZeile.ObjNr = objNr

            BuchungsZeile.EinnahmenAusgabenKennzeichen = konto.Aufwand.Art
            BuchungsZeile.EinnahmenAusgabenText = konto.Aufwand.Überschrift
            BuchungsZeile.FormatiertePosition = konto.Aufwand.FormatiertePositionsNummer

            BuchungsZeile.Text = buchungsText

            BuchungsZeile.Betrag = saldoBetrag

            BuchungsZeile.Konto = konto

            ' Balance lines have no single date or receipt, so these fields are empty.
            BuchungsZeile.Datum = ""
            BuchungsZeile.Beleg = ""

        End Sub

    End Class

    Friend Class Konto

        Public Property KontoNummer As String
        Public Property KontoBezeichnung As String
        Public Property KontoBeiblattPosition As String
        Public Property KontoBeiblVerdichtKZ As Integer
        Public Property Aufwand As AufwandsArt

        ''' <summary>
        ''' This constructor leaves Aufwand unset, but DetailBuchung and SaldoBuchung read
        ''' konto.Aufwand.
        ''' </summary>
        Public Sub New()

            KontoBeiblattPosition = ""
            KontoBezeichnung = ""
            KontoNummer = ""

        End Sub

        Public Sub New(ByVal kontoNummer As String, ByVal kontoBezeichnung As String, ByVal kontoBeiblattPosition As String, ByVal kontoBeiblVerdichtKZ As Integer)

            ' The position is left-padded to two characters, so "5" becomes "05". It is then
            ' parsed back to 5 for AufwandsArt, and a non-numeric position makes CInt throw.
            Me.KontoBeiblattPosition = kontoBeiblattPosition.PadLeft(2, "0"c)
            Me.KontoBezeichnung = kontoBezeichnung
            Me.KontoNummer = kontoNummer
            Me.KontoBeiblVerdichtKZ = kontoBeiblVerdichtKZ

            Me.Aufwand = New AufwandsArt(CInt(Me.KontoBeiblattPosition))

        End Sub

    End Class

End Class
