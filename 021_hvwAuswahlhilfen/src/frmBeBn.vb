' Tenant and rental-unit selection dialog built on frmBase: each constructor only sets base-class
' settings (table name, SQL text, grid headers, filter columns, return column names), and
' cmdOK_Click and cmdAbbruch_Click turn the outcome into the public result fields. Three
' constructors choose the query: all tenancies, tenancies that cover a date span, or a
' landlord-list variant that also prepares a second query joined with sub-tenant data.
' HeaderAndFilter must run after FullSelect is set and, for the landlord variant, after
' vermieterListe is set, because its header list has to line up column by column with the chosen
' SELECT. On OK the four selected values are copied into the result fields; on cancel all four
' become -1.
Imports System.Windows.Forms
Imports DatenbankZugriff
Imports System.ComponentModel
Imports Forms = System.Windows.Forms

Public Class frmBeBn
    Inherits hvwAuswahlhilfen.frmBase

    ''' <summary>
    ''' Results the caller reads after the dialog closes; the three numbers start at 0, OK
    ''' overwrites them with the chosen row, and cancel sets them to -1, so a cancel can be told
    ''' apart from the start value.
    ''' </summary>
    Public ausgewählteObjNummer As Integer = 0
    Public ausgewählteBeNummer As Integer = 0
    Public ausgewählteBnNummer As Integer = 0
    Public ausgewählteObjNrAlle As String = String.Empty
    Public ausgewAdrNr As Integer = -1 ' AdressStamm AdrNr der ausgewählten Person bzw. bei HZ-Provisionsadresse der Firma. Wird ausgegeben, wenn beim Aufruf der Auswahlhilfe in ausgewAdrNr -1 steht
    Public arrayMultiSelect As String() = {"BnObjNr", "BnBeNr"} ' Multiselect Spalten
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        WindowTitle = "Be/Bn-Auswahlhilfe" ' Festlegen der Überschrift über dem Grid
        Tabellenname = "BestandnehmerDaten"

        ' A tenant row appears only if its unit (matched on both object and unit number) and its
        ' address both exist; the column order here fixes header indexes 0 to 13 in the first
        ' branch of HeaderAndFilter.
        FullSelect = "SELECT ADRName, BnObjNr, BnBeNr, BnBnNr, BnAuszugsDatum, BeStrasse, BeTuerNr, BePlz, BeOrt, " & _
        "PersNr, BnBezugsDatum, ADRName2, ADRName3, AdrNr " & _
        " FROM AdressStamm INNER JOIN (Bestandnehmerdaten INNER JOIN Bestandseinheitsdaten ON (Bestandnehmerdaten.BnBeNr " & _
        "= Bestandseinheitsdaten.BeBeNr)  AND (Bestandnehmerdaten.BnObjNr = Bestandseinheitsdaten.BeObjNr)) " & _
        "ON AdressStamm.ADRNummer = Bestandnehmerdaten.AdrNr " & _
        " ORDER BY BnObjNr, BnBeNr, BnBnNr;"

        HeaderAndFilter()

        ArrayMultiSel = arrayMultiSelect

        FormId = 60
    End Sub
    Public Sub New(pAbDatum As Date, pBisDatum As Date)    'Konstruktor für BnBez wurde; wird initial Select ausgeführt.
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        WindowTitle = "Be/Bn-Auswahlhilfe" ' Festlegen der Überschrift über dem Grid
        Tabellenname = "BestandnehmerDaten"

        ' Keeps tenants who moved in on or before pAbDatum and who either moved out on or after
        ' pBisDatum or have the midnight-only date from CDate("00:00:00") as move-out. Example:
        ' pAbDatum 01.01 and pBisDatum 31.12; a tenant moving in on 15.03 fails the first test,
        ' and one moving out on 30.06 fails the second unless its move-out is that midnight-only
        ' date. The dates are written into the SQL in the current culture's text format and parsed
        ' back by DATEVALUE.
        FullSelect = "SELECT ADRName, BnObjNr, BnBeNr, BnBnNr, BnAuszugsDatum, BeStrasse, BeTuerNr, BePlz, BeOrt, " & _
        "PersNr, BnBezugsDatum, ADRName2, ADRName3, AdrNr " & _
        " FROM AdressStamm INNER JOIN (Bestandnehmerdaten INNER JOIN Bestandseinheitsdaten ON (Bestandnehmerdaten.BnBeNr " & _
        "= Bestandseinheitsdaten.BeBeNr)  AND (Bestandnehmerdaten.BnObjNr = Bestandseinheitsdaten.BeObjNr)) " & _
        "ON AdressStamm.ADRNummer = Bestandnehmerdaten.AdrNr " & _
        " WHERE BnBezugsDatum <= DATEVALUE('" & pAbDatum & "')" & _
        " AND (BnAuszugsDatum >= DATEVALUE('" & pBisDatum & "')" & _
        " OR BnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "'))" & _
        " ORDER BY BnObjNr, BnBeNr, BnBnNr;"

        HeaderAndFilter()

        ArrayMultiSel = arrayMultiSelect

        FormId = 60
    End Sub

    ''' <summary>
    ''' Although it is declared after the first two constructors, this field initializer runs before
    ''' their bodies, so it is False there and HeaderAndFilter builds the 14-column header set.
    ''' </summary>
    Public vermieterListe As Boolean = False
    Public Sub New(_vermieterListe As Boolean)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        WindowTitle = "Be/Bn-Auswahlhilfe / Vermieterliste" ' Festlegen der Überschrift über dem Grid
        Tabellenname = "BestandnehmerDaten"

        ' This must be set before HeaderAndFilter is called below, because that method picks the
        ' 15-column header set from this flag.
        vermieterListe = _vermieterListe
        ' Uses the same joins as the default query, but AdrNr moves to the second column and
        ' AdrSubBnSammelkonto is added, which matches the header order of the Vermieterliste
        ' branch.
        FullSelect = "SELECT ADRName, AdrNr, BnObjNr, BnBeNr, BnBnNr, " & "AdrSubBnSammelkonto, BnAuszugsDatum, BeStrasse, BeTuerNr, BePlz, " & _
        "BeOrt, PersNr, BnBezugsDatum, ADRName2, ADRName3 " & _
        " FROM AdressStamm INNER JOIN (Bestandnehmerdaten INNER JOIN Bestandseinheitsdaten ON (Bestandnehmerdaten.BnBeNr " & _
        "= Bestandseinheitsdaten.BeBeNr)  AND (Bestandnehmerdaten.BnObjNr = Bestandseinheitsdaten.BeObjNr)) " & _
        "ON AdressStamm.ADRNummer = Bestandnehmerdaten.AdrNr " & _
        " ORDER BY BnObjNr, BnBeNr, BnBnNr;"

        If vermieterListe Then
            ' Built only for the landlord list. The extra inner join to SubBestandnehmerDaten on
            ' object and unit number keeps only tenancies whose unit has sub-tenant rows, and
            ' grouping by every selected column merges the duplicates that several sub-tenant rows
            ' would produce.
            VermieterSelect = "SELECT AdressStamm.ADRName, Bestandnehmerdaten.AdrNr, Bestandnehmerdaten.BnObjNr, " & _
            "Bestandnehmerdaten.BnBeNr, Bestandnehmerdaten.BnBnNr, " & _
            " AdressStamm.AdrSubBnSammelkonto, Bestandnehmerdaten.BnAuszugsDatum, Bestandseinheitsdaten.BeStrasse, " & _
            "Bestandseinheitsdaten.BeTuerNr, Bestandseinheitsdaten.BePlz, " & _
            " Bestandseinheitsdaten.BeOrt, Bestandnehmerdaten.PersNr, Bestandnehmerdaten.BnBezugsDatum, " & _
            "AdressStamm.ADRName2, AdressStamm.ADRName3 " & _
            " FROM " & _
            "SubBestandnehmerDaten INNER JOIN (AdressStamm INNER JOIN (Bestandnehmerdaten INNER JOIN Bestandseinheitsdaten " & _
            " ON (Bestandnehmerdaten.BnBeNr = Bestandseinheitsdaten.BeBeNr)" & _
            " AND (Bestandnehmerdaten.BnObjNr = Bestandseinheitsdaten.BeObjNr))  ON AdressStamm.ADRNummer = " & _
            "Bestandnehmerdaten.AdrNr) ON (SubBestandnehmerDaten.SubBnObjNr = Bestandseinheitsdaten.BeObjNr) " & _
            "AND (SubBestandnehmerDaten.SubBnBeNr = Bestandseinheitsdaten.BeBeNr) " & _
            " GROUP BY AdressStamm.ADRName, Bestandnehmerdaten.BnObjNr, Bestandnehmerdaten.BnBeNr, Bestandnehmerdaten.BnBnNr, " & _
            "Bestandnehmerdaten.BnAuszugsDatum, " & _
            " Bestandseinheitsdaten.BeStrasse, Bestandseinheitsdaten.BeTuerNr, Bestandseinheitsdaten.BePlz, " & _
            "Bestandseinheitsdaten.BeOrt, Bestandnehmerdaten.PersNr, " & _
            " Bestandnehmerdaten.BnBezugsDatum, AdressStamm.ADRName2, AdressStamm.ADRName3, " & _
            "Bestandnehmerdaten.AdrNr, AdressStamm.AdrSubBnSammelkonto " & _
            "  ORDER BY Bestandnehmerdaten.BnObjNr, Bestandnehmerdaten.BnBeNr, Bestandnehmerdaten.BnBnNr;"
        End If

        ' The checkbox is shown and ticked only for the landlord list; the other two constructors
        ' do not change it.
        Me.chkVermieterBn.Visible = vermieterListe
        Me.chkVermieterBn.Checked = vermieterListe

        HeaderAndFilter()

        ArrayMultiSel = arrayMultiSelect
        ' MultiSelect false, weil in VermieterSelect kein Unterschied zwischen Mehr-und Einfachauswahl
        ' wäre, also Anzeige des Obj,Be,Bn Sammelkontos in der VermieterListe
        MultiSelect = False

        FormId = 60
    End Sub
    ''' <summary>
    ''' Sets header texts, filter options and return column names for all three constructors.
    ''' headerTexte index n labels SELECT column n, so each branch mirrors one column order.
    ''' </summary>
    Private Sub HeaderAndFilter()
        If vermieterListe = False Then
            headerTexte.Add("Name")         '0
            headerTexte.Add("ObjNr")        '1
            headerTexte.Add("BeNr")         '2
            headerTexte.Add("BnNr")         '3
            headerTexte.Add("Auszug")       '4
            headerTexte.Add("Anschrift")    '5
            headerTexte.Add("Tür")          '6
            headerTexte.Add("PLZ")          '7
            headerTexte.Add("Ort")          '8
            headerTexte.Add("PersNr")       '9
            headerTexte.Add("Einzug")       '10
            headerTexte.Add("Name2")        '11
            headerTexte.Add("Name3")        '12
            headerTexte.Add("Adress-Nr")    '13
        Else        'Vermieterliste
            headerTexte.Add("Name")          '0
            headerTexte.Add("Adress-Nr")    '1
            headerTexte.Add("ObjNr")        '2
            headerTexte.Add("BeNr")         '3
            headerTexte.Add("BnNr")         '4
            headerTexte.Add("Vermieterkonto") '5
            headerTexte.Add("Auszug")       '6
            headerTexte.Add("Anschrift")    '7
            headerTexte.Add("Tür")          '8
            headerTexte.Add("PLZ")          '9
            headerTexte.Add("Ort")          '10
            headerTexte.Add("PersNr")       '11
            headerTexte.Add("Einzug")       '12
            headerTexte.Add("Name2")        '13
            headerTexte.Add("Name3")        '14
        End If

        WhereParameter = ""

        AnzahlOptionen = 3
        Option1Text = "Name"
        Filter1 = "ADRName"
        Option2Text = "Ort"
        Filter2 = "BeOrt"
        Option3Text = "Postleitzahl"
        Filter3 = "BePlz"
        Option5Text = "Namensteile"
        Filter5 = "ADRName"
        Me.rdFilter5.Visible = True

        ' The Obj/Be/Bn number filter maps its three levels onto the tenant key columns.
        FilterObj = "BnObjNr"
        FilterBe = "BnBeNr"
        FilterBn = "BnBnNr"
        OptionObjText = "Obj/Be/Bn-Nummer"
        MitObjFilter = True

        Me.rdArtBNs.Checked = True
        Option6Text = "Anschrift"
        Filter6 = "BeStrasse"
        Me.rdFilter6.Visible = True

        ' cmdOK_Click reads Auswahl1 to Auswahl4 in this order; AdrNr is selected in every query
        ' variant, so the fourth value is available in each mode.
        Auswahl1Name = "BnObjNr"
        Auswahl2Name = "BnBeNr"
        Auswahl3Name = "BnBnNr"
        Auswahl4Name = "AdrNr"

    End Sub
    ''' <summary>
    ''' The base handler runs first, so Auswahl1 to Auswahl4 hold the chosen row before they are
    ''' converted. CLng then CInt turns the text into an integer, e.g. "1203" becomes 1203; text
    ''' that is not numeric throws InvalidCastException.
    ''' </summary>
    Public Overrides Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MyBase.cmdOK_Click(sender, e)
        ausgewählteObjNummer = CInt(CLng(Auswahl1))
        ausgewählteBeNummer = CInt(CLng(Auswahl2))
        ausgewählteBnNummer = CInt(CLng(Auswahl3))
        ausgewAdrNr = CInt(Auswahl4)
    End Sub
    ''' <summary>
    ''' All four results become -1, the value that marks a cancelled selection.
    ''' </summary>
    Public Overrides Sub cmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteObjNummer = -1
        ausgewählteBeNummer = -1
        ausgewählteBnNummer = -1
        ausgewAdrNr = -1
    End Sub
End Class
