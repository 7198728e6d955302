Public Class frmSubSachkontenBildkonto
    Inherits frmBildKonten

    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo)
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        init(nf, BildkontenArt.SubSachBu, 0, 0, 0)

        MyBase.lblHeNr.Text = "Konto"
        ' The caption reads AdrNr because the second constructor passes adrNr in the ObjNr slot of
        ' init.
        MyBase.lblObjNr.Text = "AdrNr"
        MyBase.lblNameAnschrUeb.Text = "Kontobezeichnung"
        ' Unlike frmSachkontenBildkonto_NEU, the address field keeps the size from the base form.
        MyBase.colUstBetrag.Visible = True

        MyBase.lblBuchungsjahr.Text = "Buchungsjahr: " _
                                    & nf.Buchungsjahr
        MyBase.lblBuchungsjahr.Visible = True
    End Sub
    ''' <summary>
    ''' Preselects the address number. Account and BnNr stay 0.
    ''' </summary>
    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo, ByVal adrNr As Integer)
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        init(nf, BildkontenArt.SubSachBu, adrNr, 0, 0)

        MyBase.lblHeNr.Text = "Konto"
        MyBase.lblObjNr.Text = "AdrNr"
        MyBase.lblNameAnschrUeb.Text = "Kontobezeichnung"
        MyBase.colUstBetrag.Visible = True

        MyBase.lblBuchungsjahr.Text = "Buchungsjahr: " _
                                    & nf.Buchungsjahr
        MyBase.lblBuchungsjahr.Visible = True
    End Sub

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
