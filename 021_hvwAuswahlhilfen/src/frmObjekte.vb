Imports hvwAllgError
Imports hvwDBCon


''' <summary>
''' Property dialog with three filter options plus a separate filter on the property number.
''' </summary>
Public Class frmObjekte
    Inherits hvwAuswahlhilfen.frmBase

    ''' <summary>
    ''' Starts at 0, which differs from the -1 set on cancel or invalid selection.
    ''' </summary>
    Public ausgewählteNummer As Integer = 0
    Public arrayMultiSelect() As String = {"ObjNummer"}

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'alle Parameter fürs frmBase - Auswahlhilfenform:
        WindowTitle = "Objekt-Auswahlhilfe"
        Tabellenname = "ObjDaten"
        Tabellenspalten = {"ObjAnschrift", "ObjBezeichnung", "ObjPlz", "ObjOrt", "ObjNummer"}
        ' Header texts follow the order of Tabellenspalten, one for each of the five columns.
        headerTexte.Add("Anschrift")
        headerTexte.Add("Bezeichnung")
        headerTexte.Add("PLZ")
        headerTexte.Add("Ort")
        headerTexte.Add("ObjNr")

        WhereParameter = ""
        AnzahlOptionen = 3
        Option1Text = "Anschrift"
        Filter1 = "ObjAnschrift"
        Option2Text = "Ort"
        Filter2 = "ObjOrt"
        Option3Text = "Postleitzahl"
        Filter3 = "ObjPLZ"
        ' The property-number filter takes effect through MitObjFilter.
        FilterObj = "ObjNummer"
        OptionObjText = "Objektnummer"
        MitObjFilter = True
        Auswahl1Name = "ObjNummer"
        ' Passes the column name list declared above to the base form.
        ArrayMultiSel = arrayMultiSelect

        FormId = 82      '*** aus Formularsteuerung in hvw.allgdb, alle Folgenummern für Folgesatz oder Fenster müssen angegeben sein


        'Add any initialization after the InitializeComponent() call.

    End Sub
    Public Overrides Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '********************************************************************************
        '* Daten übertragen und Form entladen
        '*-------------------------------------------------------------------------------
        MyBase.cmdOK_Click(sender, e)

        '*** nach Sinn und Verwendungszweck anzupassen:
        If Not IsNumeric(Auswahl1) Then
            ausgewählteNummer = -1
        Else
            ausgewählteNummer = Auswahl1
        End If
    End Sub
    Public Overrides Sub cmdAbbruch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '********************************************************************************
        '* Daten übertragen und Form entladen
        '*-------------------------------------------------------------------------------
        MyBase.cmdAbbruch_Click(sender, e)

        '*** nach Sinn und Verwendungszweck anzupassen:
        ausgewählteNummer = -1

    End Sub
End Class
