''' <summary>
''' Sets up the shared account-sheet form for debtor or creditor bookings, chosen by the bDebitor
''' flag. Each constructor calls init with the matching booking kind and relabels the account
''' column. It then creates a Konto whose closing kind picks the colour class: Kreditoren gets a
''' different colour class than Debitoren.
''' </summary>
Public Class frmDebKredBildkonto

    Inherits frmBildKonten

    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo, ByVal bDebitor As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        If bDebitor Then
            init(nf, BildkontenArt.DebBu, 0, 0, 0)

            MyBase.lblHeNr.Text = "DebKtoNr"
            MyBase.lblObjNr.Text = "ObjNr"
            _kontoArt = New Konto(AbschlussArt.Debitoren)
        Else
            init(nf, BildkontenArt.KredBu, 0, 0, 0)

            MyBase.lblHeNr.Text = "KredKtoNr"
            MyBase.lblObjNr.Text = "ObjNr"
            _kontoArt = New Konto(AbschlussArt.Kreditoren)
        End If
    End Sub

    ''' <summary>
    ''' Works like the first constructor but preselects ObjNr and KtoNr; the BnNr argument of init
    ''' stays 0.
    ''' </summary>
    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo, ByVal bDebitor As Boolean, ByVal ObjNr As Integer, ByVal KtoNr As Decimal)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        If bDebitor Then
            init(nf, BildkontenArt.DebBu, ObjNr, KtoNr, 0)

            MyBase.lblHeNr.Text = "DebKtoNr"
            MyBase.lblObjNr.Text = "ObjNr"
            _kontoArt = New Konto(AbschlussArt.Debitoren)
        Else
            init(nf, BildkontenArt.KredBu, ObjNr, KtoNr, 0)

            MyBase.lblHeNr.Text = "KredKtoNr"
            MyBase.lblObjNr.Text = "ObjNr"
            _kontoArt = New Konto(AbschlussArt.Kreditoren)
        End If
    End Sub

    ''' <summary>
    ''' Debtors and creditors share the neutral Soll/Haben captions, unlike the tenant form's
    ''' Rückstand/Guthaben.
    ''' </summary>
    Public Overrides ReadOnly Property SollSaldoText As String
        Get
            Return "Sollsaldo"
        End Get
    End Property

    Public Overrides ReadOnly Property HabenSaldoText As String
        Get
            Return "Habensaldo"
        End Get
    End Property
End Class
