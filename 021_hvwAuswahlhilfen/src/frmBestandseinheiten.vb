''' <summary>
''' Configures the frmBase dialog to choose a unit within an object, using a hand-written query
''' instead of a column list. It can search by name, town, postcode, name parts or object/unit
''' number. OK returns the unit and object numbers, and cancel sets both to -1.
''' </summary>
Public Class frmBestandseinheiten
    Inherits frmBase
    ''' <summary>
    ''' Both numbers have no initializer, so they start at 0, which means the dialog was neither
    ''' confirmed nor cancelled.
    ''' </summary>
    Public ausgewählteBeNr As Integer
    Public ausgewählteObjNr As Integer

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        WindowTitle = "Bestandseinheiten-Auswahlhilfe"

        ' The query below joins BestandnehmerDaten, unit, object and address data. It keeps only
        ' rows whose BnBezugsDatum is on or before the object's ObjHvStatusDatum and whose
        ' BnAuszugsDatum is on or after it. Either date also passes when it equals the fixed
        ' literal in the query. The [Table]![Field] and #…# forms are Access SQL syntax.
        Tabellenname = "Bestandseinheiten"

        ' Anpassungen, da das Kopieren von Parametern mit dem Suchstring nicht mehr klappt ... 

        FullSelect = "SELECT BestandseinheitsDaten.BeObjNr as ObjNr, BestandseinheitsDaten.BeBeNr as BeNr, " &
             "BestandseinheitsDaten.BeStrasse as Strasse, " &
             " BestandseinheitsDaten.BePlz as Plz, BestandseinheitsDaten.BeOrt as Ort, ObjDaten.ObjBezeichnung, " &
             "AdressStamm.ADRName  as Name " &
             " FROM ((BestandnehmerDaten INNER JOIN BestandseinheitsDaten " &
             "ON (BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr) " &
             " AND (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr)) " &
             "INNER JOIN ObjDaten ON BestandseinheitsDaten.BeObjNr = ObjDaten.ObjNummer) " &
             " INNER JOIN AdressStamm ON BestandnehmerDaten.AdrNr = AdressStamm.ADRNummer " &
             " WHERE (BestandnehmerDaten.BnBezugsDatum <= [ObjDaten]![ObjHvStatusDatum] " &
             "Or BestandnehmerDaten.BnBezugsDatum = #12/30/1899#) " &
             " AND (BestandnehmerDaten.BnAuszugsDatum >= [ObjDaten]![ObjHvStatusDatum] " &
             "Or BestandnehmerDaten.BnAuszugsDatum = #12/30/1899#);"

        WhereParameter = ""

        AnzahlOptionen = 3

        Option1Text = "Name"
        Filter1 = "Name"

        Option2Text = "Ort"
        Filter2 = "Ort"

        Option3Text = "Postleitzahl"
        Filter3 = "Plz"

        OptionObjText = "Obj/Be-Nummer"
        MitObjFilter = True

        rdArtHEs.Checked = True

        FilterObj = "ObjNr"
        FilterBe = "BeNr"
        ' Left empty because the query has only object and unit numbers, with no third level as in
        ' frmSubBn.
        FilterBn = ""

        Option5Text = "Namensteile"
        Filter5 = "ADRName"
        rdFilter5.Visible = True

        Auswahl1Name = "BeNr"
        Auswahl2Name = "ObjNr"

        FormId = 828
    End Sub

    Public Overrides Sub cmdOK_Click(sender As Object, e As EventArgs)

        MyBase.cmdOK_Click(sender, e)
        ausgewählteBeNr = Auswahl1
        ausgewählteObjNr = Auswahl2

    End Sub

    Public Overrides Sub cmdAbbruch_Click(sender As Object, e As EventArgs)

        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteBeNr = -1
        ausgewählteObjNr = -1

    End Sub
End Class
