''' <summary>
''' Configures the frmBase dialog to choose an entry from SubBestandnehmerDaten joined with its
''' address and unit. It can search by name, town, postcode, name parts or an object/unit/sub number
''' triple. OK returns the three numbers and the address number, and cancel sets all four to -1.
''' </summary>
Public Class frmSubBn
    Inherits frmBase
    ''' <summary>
    ''' These fields start at 0, but cancel sets them to -1, so both 0 and -1 mean there is no valid
    ''' selection.
    ''' </summary>
    Public ausgewählteObjNummer As Integer = 0
    Public ausgewählteBeNummer As Integer = 0
    Public ausgewählteSubBnNummer As Integer = 0
    Public ausgewählteObjNrAlle As String = String.Empty
    Public ausgewAdrNr As Integer = -1

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        WindowTitle = "SubBn-Auswahlhilfe"

        Tabellenname = "SubBestandnehmerDaten"

        ' Unlike frmBestandseinheiten, this query has no date filter, so every entry is listed
        ' regardless of its dates, ordered by object, unit and sub number.
        FullSelect = "SELECT ADRName, ADRName2, ADRName3, SubBnObjNr, SubBnBeNr, SubBnSubBnNr, BePlz, BeOrt, BeStrasse, BeTuerNr, SubPersNr, " &
            "SubBnBezugsDatum, SubBnAuszugsDatum, SubAdrNr " &
            " FROM AdressStamm INNER JOIN (SubBestandnehmerdaten INNER JOIN Bestandseinheitsdaten ON " &
            "(SubBestandnehmerdaten.SubBnBeNr = Bestandseinheitsdaten.BeBeNr) " &
            " AND (SubBestandnehmerdaten.SubBnObjNr = Bestandseinheitsdaten.BeObjNr)) ON " &
            "AdressStamm.ADRNummer = SubBestandnehmerdaten.SubAdrNr " &
            " ORDER BY SubBnObjNr, SubBnBeNr, SubBnSubBnNr;"

        WhereParameter = ""

        AnzahlOptionen = 3

        Option1Text = "Name"
        Filter1 = "ADRName"

        Option2Text = "Ort"
        Filter2 = "BeOrt"

        Option3Text = "Postleitzahl"
        Filter3 = "BePlz"

        FilterObj = "SubBnObjNr"
        FilterBe = "SubBnBeNr"
        FilterBn = "SubBnSubBnNr"

        OptionObjText = "Obj/Be/SubBn-Nummer"
        MitObjFilter = True

        Option5Text = "Namensteile"
        Filter5 = "ADRName"
        rdFilter5.Visible = True

        rdArtSubBNs.Checked = True

        Auswahl1Name = "SubBnObjNr"
        Auswahl2Name = "SubBnBeNr"
        Auswahl3Name = "SubBnSubBnNr"
        Auswahl4Name = "SubAdrNr"

        FormId = 88
    End Sub

    Public Overrides Sub cmdOK_Click(sender As Object, e As EventArgs)

        MyBase.cmdOK_Click(sender, e)
        ausgewählteObjNummer = CInt(CLng(Auswahl1))
        ausgewählteBeNummer = CInt(CLng(Auswahl2))
        ausgewählteSubBnNummer = CInt(CLng(Auswahl3))
        ' Auswahl4 is assigned without explicit conversion, unlike the three numbers above.
        ausgewAdrNr = Auswahl4

    End Sub

    Public Overrides Sub cmdAbbruch_Click(sender As Object, e As EventArgs)

        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteObjNummer = -1
        ausgewählteBeNummer = -1
        ausgewählteSubBnNummer = -1
        ausgewAdrNr = -1

    End Sub
End Class
