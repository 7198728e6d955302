Imports System.Collections.Generic

''' <summary>
''' Maps an AbschlussArt to a colouring class and a display name.
''' </summary>
Public Class Konto

    Private _konto As IKonto
    Private _abschlussArt As AbschlussArt
    Private _abschlussArten As Dictionary(Of Integer, String)

    ReadOnly Property AbschlussArtBezeichnung As String
        Get
            ' Throws KeyNotFoundException for an AbschlussArt with no dictionary entry, such as a
            ' new enum member not added below.
            Return _abschlussArten(_abschlussArt)
        End Get
    End Property

    Public Sub New(ByVal abschlussArt As AbschlussArt)
        _abschlussArt = abschlussArt
        ErstelleKonto()
        ErstelleAbschlussArten()
    End Sub

    Private Sub ErstelleAbschlussArten()
        '==========================================================================================================='
        '                       ACHTUNG'
        ' Werte (Integer) müssen mit den in AbschlussArt definierten übereinstimmen!'
        '==========================================================================================================='
        _abschlussArten = New Dictionary(Of Integer, String)
        With _abschlussArten
            .Add(0, "keine Definition")
            .Add(1, "Aufwand-/Erlöskonto")
            .Add(2, "Bestandskonto")
            .Add(3, "GuV-Sammelkonto")
            .Add(4, "SBK-Sammelkonto")
            .Add(5, "EBK-Sammelkonto")

            .Add(11, "Kreditoren")
            .Add(12, "Debitoren")
            ' Bestandsart muss über Bildkonto erfolgen, um zu klären, ob es sich um ein BestandnehmerKonto oder einen BestandgeberBN handelt.
            .Add(13, "Bestandnehmer")
            .Add(14, "Hauseigentümer")
        End With
    End Sub


    ''' <summary>
    ''' Bestand, SBK and Kreditoren get KontoArtHabenRotSollSw. AufwandErloes, GuV, EBK, Debitoren,
    ''' Bestandnehmer and Hauseigentuemer fall through to KontoArtHabenSwSollRot.
    ''' </summary>
    Private Sub ErstelleKonto()
        If _abschlussArt = AbschlussArt.keineDefinition Then
            _konto = New KontoArtKeineDefintion
        ElseIf _abschlussArt = AbschlussArt.Bestand Or _
               _abschlussArt = AbschlussArt.SBK Or _
               _abschlussArt = AbschlussArt.Kreditoren Then
            _konto = New KontoArtHabenRotSollSw
        Else
            _konto = New KontoArtHabenSwSollRot
        End If
    End Sub

    ''' <summary>
    ''' The saldo is compared as Double, so black applies strictly between -0.01 and 0.01.
    ''' </summary>
    Function GetSaldoFontFarbe(ByVal saldo As Decimal) As Color
        If _konto Is Nothing Then
            ' Kleiner Hack, da in der Klasse des Berichtes noch kein Konto übergeben wird!
            ' Wenn kein Konto übergeben wird, Farbe == Schwarz:
            Return Color.Black
        ElseIf CDbl(saldo) > -0.01 And CDbl(saldo) < 0.01 Then
            ' Wenn Saldo = 0 oder die Nachkommastellen nur aus "Nullen" bestehen:
            Return Color.Black
        Else
            ' Only amounts of magnitude 0.01 or more reach the colouring class. For example, 0.009
            ' and -0.005 stay black, but 0.01 does not.
            Return _konto.GetSaldoObject(saldo)
        End If

    End Function

End Class
