''' <summary>
''' Owner sheet. It always opens with object, account and number 0.
''' </summary>
Public Class frmHeBildkonto_NEU

    Inherits frmBildKonten

    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        init(nf, BildkontenArt.HeBu, 0, 0, 0)

        MyBase.lblHeNr.Text = "HeNr"
        MyBase.lblObjNr.Text = "ObjNr"
        ' colBei is shown on owner sheets.
        MyBase.colBei.Visible = True

        ' Hauseigentuemer maps to KontoArtHabenSwSollRot in Konto.
        _kontoArt = New Konto(AbschlussArt.Hauseigentuemer)
    End Sub

    Public Overrides ReadOnly Property SollSaldoText As String
        Get
            Return "Sollsaldo (Überzahlung)"
        End Get
    End Property

    Public Overrides ReadOnly Property HabenSaldoText As String
        Get
            Return "Habensaldo"
        End Get
    End Property
End Class
