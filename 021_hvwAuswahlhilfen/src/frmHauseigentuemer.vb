' Selection dialog for house owners: the constructor gives frmBase a join of owner data with the
' address master, sets filters by name, place, postcode, name parts or object/owner number, and
' names three return columns. Filter and return names use the aliases from the SELECT (Name,
' ObjNr, HeNr, Ort, Plz), while AdrNr is selected without an alias. OK copies owner number, object
' number and address number into the public fields; cancel sets all three to -1.
Imports System.Windows.Forms
Imports DatenbankZugriff
Imports System.ComponentModel
Imports Forms = System.Windows.Forms

Public Class frmHauseigentuemer
    Inherits frmBase

    Public ausgewählteHeNr As Integer
    Public ausgewählteObjNr As Integer
    Public ausgewAdrNr As Integer = -1 ' AdressStamm AdrNr der ausgewählten Person bzw. bei HZ-Provisionsadresse der Firma. Wird ausgegeben, wenn beim Aufruf der Auswahlhilfe in ausgewAdrNr -1 steht

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        WindowTitle = "Hauseigentümer-Auswahlhilfe" ' Festlegen der Überschrift über dem Grid
        Tabellenname = "HauseigentümerDaten"

        'AdressStamm und Hauseigentümerdaten verknüpft,  ADRNamen.
        FullSelect = "SELECT RTrim(AdressStamm.AdrName) as Name, HauseigentümerDaten.HeObjNr as ObjNr, " & _
        "HauseigentümerDaten.HeHeNr as HeNr, " & _
        " RTrim(AdressStamm.AdrStrasse) as Strasse, AdressStamm.AdrTuerNr as TürNr, AdressStamm.AdrPlz as Plz, " & _
        "RTrim(AdressStamm.AdrOrt) as Ort, AdrNr " & _
        " FROM HauseigentümerDaten  INNER JOIN AdressStamm ON HauseigentümerDaten.AdrNr = AdressStamm.AdrNummer " & _
        " ORDER BY HeObjNr, HeHeNr"

        WhereParameter = ""
        AnzahlOptionen = 3
        Option1Text = "Name"
        Filter1 = "Name"
        Option2Text = "Ort"
        Filter2 = "Ort"
        Option3Text = "Postleitzahl"
        Filter3 = "Plz"
        OptionObjText = "Obj/He-Nummer"
        MitObjFilter = True
        Me.rdArtHEs.Checked = True
        FilterObj = "ObjNr"
        FilterBe = "HeNr"
        ' Owners have only two key levels, object and owner number, so the third level of the
        ' number filter gets no column.
        FilterBn = ""
        Option5Text = "Namensteile"
        Filter5 = "ADRName"
        Me.rdFilter5.Visible = True


        Auswahl1Name = "HeNr"
        Auswahl2Name = "ObjNr"
        Auswahl3Name = "AdrNr"

        FormId = 76
    End Sub
    Public Overrides Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MyBase.cmdOK_Click(sender, e)
        ausgewählteHeNr = CInt(CLng(Auswahl1))
        ausgewählteObjNr = CInt(CLng(Auswahl2))
        ' Convert.ToInt32 on the address number text, e.g. "812" gives 812.
        ausgewAdrNr = Convert.ToInt32(Auswahl3)
    End Sub

    Public Overrides Sub cmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteHeNr = -1
        ausgewählteObjNr = -1
        ausgewAdrNr = -1
    End Sub

End Class
