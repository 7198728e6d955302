''' <summary>
''' Sets up the shared account-sheet form for ledger-account bookings. The constructor passes the
''' caller's booking kind to init with no preselection, then relabels header columns, shows the VAT
''' column and the booking year. It creates no Konto here.
''' </summary>
Public Class frmSachkontenBildkonto_NEU
    Inherits frmBildKonten

    ''' <summary>
    ''' The three zeros fill the object, account and BnNr positions of init, so the form opens
    ''' without a preselected account.
    ''' </summary>
    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo, ByVal buArt As BildkontenArt)
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        init(nf, buArt, 0, 0, 0)

        MyBase.lblHeNr.Text = "Konto"
        MyBase.lblObjNr.Text = "ObjNr"
        MyBase.lblNameAnschrUeb.Text = "Kontobezeichnung"
        MyBase.lblAdressFeld.Width = 214
        MyBase.lblAdressFeld.Height = 31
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
