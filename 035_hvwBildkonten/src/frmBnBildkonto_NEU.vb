''' <summary>
''' Tenant account sheet. bSubBn picks sub-tenant or tenant booking kind and sets the caption of the
''' number field to match.
''' </summary>
Public Class frmBnBildkonto_NEU

    Inherits frmBildKonten

    ''' <summary>
    ''' Opens with 0 for object, account and tenant number. The other constructor passes these
    ''' through to init.
    ''' </summary>
    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo, ByVal bSubBn As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        If bSubBn Then
            init(nf, BildkontenArt.SubBnBu, 0, 0, 0)

            MyBase.lblBnNr.Text = "SubBnNr"
            MyBase.SelBnNr.Visible = True   ' damit auf jeden Fall Visible==True ist, weil im Form-Designer auf False gesetzt !!
            MyBase.lblBnNr.Visible = True
        Else
            init(nf, BildkontenArt.BnBu, 0, 0, 0)

            MyBase.lblBnNr.Text = "BnNr"
            MyBase.SelBnNr.Visible = True   ' dito
            MyBase.lblBnNr.Visible = True
        End If
        ' These dunning and statement labels are switched on in both branches, so tenant and
        ' sub-tenant sheets show the same extra fields.
        MyBase.lblBezugsDatum.Visible = True
        MyBase.lblAuszugsDatum.Visible = True
        MyBase.lblLtztMahnDatum.Visible = True
        MyBase.lblLtztMahnSaldo.Visible = True
        MyBase.lblMahnstufe.Visible = True
        MyBase.Label9.Visible = True
        MyBase.Label10.Visible = True
        MyBase.Label11.Visible = True
        MyBase.Label12.Visible = True
        MyBase.Label13.Visible = True

        MyBase.lblHeNr.Text = "BeNr"
        MyBase.lblObjNr.Text = "ObjNr"

        ' Bestandnehmer is not Bestand, SBK or Kreditoren, so Konto colours these balances with
        ' KontoArtHabenSwSollRot.
        _kontoArt = New Konto(AbschlussArt.Bestandnehmer)
    End Sub

    ''' <summary>
    ''' Same setup as the first constructor, but object, account and tenant number go straight into
    ''' init.
    ''' </summary>
    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo, ByVal bSubBn As Boolean, ByVal ObjNr As Integer, ByVal KtoNr As Decimal, ByVal BnNr As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        If bSubBn Then
            init(nf, BildkontenArt.SubBnBu, ObjNr, KtoNr, BnNr)

            MyBase.lblBnNr.Text = "SubBnNr"
            MyBase.SelBnNr.Visible = True   ' damit auf jeden Fall Visible==True ist, weil im Form-Designer auf False gesetzt !!
            MyBase.lblBnNr.Visible = True
        Else
            init(nf, BildkontenArt.BnBu, ObjNr, KtoNr, BnNr)

            MyBase.lblBnNr.Text = "BnNr"
            MyBase.SelBnNr.Visible = True   ' dito
            MyBase.lblBnNr.Visible = True
        End If
        MyBase.lblBezugsDatum.Visible = True
        MyBase.lblAuszugsDatum.Visible = True
        MyBase.lblLtztMahnDatum.Visible = True
        MyBase.lblLtztMahnSaldo.Visible = True
        MyBase.lblMahnstufe.Visible = True
        MyBase.Label9.Visible = True
        MyBase.Label10.Visible = True
        MyBase.Label11.Visible = True
        MyBase.Label12.Visible = True
        MyBase.Label13.Visible = True

        MyBase.lblHeNr.Text = "BeNr"
        MyBase.lblObjNr.Text = "ObjNr"

        _kontoArt = New Konto(AbschlussArt.Bestandnehmer)
    End Sub

    ''' <summary>
    ''' On tenant sheets a debit balance is captioned Rückstand and a credit balance Guthaben.
    ''' </summary>
    Public Overrides ReadOnly Property SollSaldoText As String
        Get
            Return "Rückstand"
        End Get
    End Property

    Public Overrides ReadOnly Property HabenSaldoText As String
        Get
            Return "Guthaben"
        End Get
    End Property

End Class
