Imports hvwDBCon

''' <summary>
''' Objekt-Beiblatt-Jahresdatenstamm: je Objekt das aktuelle Beiblattverarbeitungsjahr (das Beiblatt wählt nur Objekte
''' dieses oder des Vorjahres) und die Jahreszeilen, die das Beiblatt liest und fortschreibt (ObjBeiblJahresSummen:
''' Betrag und Afa-Jahre je Aufwandsart und Jahr).
''' </summary>
Public Class frmBeiblattStamm
    Inherits quariRa.hvwStandardForm

    Dim ObjCon As New hvwDBConNET
    Dim ObjData As DataTable
    Dim SumCon As New hvwDBConNET
    Dim SumData As DataTable
    Dim SumView As DataView

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        MyBase.init(nf)
        err.DllName = "obtaViaStamm"
    End Sub

    Private Sub frmBeiblattStamm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Only Neu, Speichern and Hilfe stay in the toolbar.
            SetToolstrip("1,3,4,5,6,7,8,9,10,11,12,14,15,16,17,18,", "1,3,4,5,6,7,8,9,10,11,12,14,15,16,17,18,")
            ObjCon.pfad = Info.HvDbPfadMand
            SumCon.pfad = Info.HvDbPfadMand
            ObjData = ObjCon.abfrageAusführen("SELECT ObjNummer, ObjBezeichnung, ObjLtztBeiblJahr FROM ObjDaten ORDER BY ObjNummer")
            SumData = SumCon.abfrageAusführen("SELECT * FROM ObjBeiblJahresSummen ORDER BY BeiblObjNr, BeiblJahr, BeiblAufwArt")
            SumView = New DataView(SumData)
            grdJahresSummen.DataSource = SumView
            ' The object field, its name and its year follow the row chosen in SelObjNr.
            SelObjNr.DataSource = ObjData
            SelObjNr.DisplayMember = "ObjNummer"
            lblObjBezeichnung.DataBindings.Add("Text", ObjData, "ObjBezeichnung")
            inpObjLtztBeiblJahr.DataBindings.Add("Text", ObjData, "ObjLtztBeiblJahr")
            ObjektZeigen()
            If Info.Zugriffsrecht.ObjBeiblattStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
        Catch ex As Exception
            err.ProgrammName = "frmBeiblattStamm, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' The grid shows the year rows of the chosen object; a new row belongs to it.
    Private Sub ObjektZeigen() Handles SelObjNr.SelectedIndexChanged
        If SumView Is Nothing OrElse SelObjNr.SelectedIndex < 0 Then Exit Sub
        Dim ObjNr As Integer = CInt(ObjData.Rows(SelObjNr.SelectedIndex)("ObjNummer"))
        SumView.RowFilter = "BeiblObjNr = " & ObjNr
        SumData.Columns("BeiblObjNr").DefaultValue = ObjNr
    End Sub

    ' A new year row of the chosen object, to be filled in the grid: typing starts in its year.
    Public Overrides Sub tscmdNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SumData.Rows.Add(SumData.NewRow())
        grdJahresSummen.CurrentCell = grdJahresSummen.Rows(grdJahresSummen.Rows.Count - 1).Cells(0)
        grdJahresSummen.Focus()
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            grdJahresSummen.EndEdit()
            Me.BindingContext(ObjData).EndCurrentEdit()
            Me.BindingContext(SumView).EndCurrentEdit()
            ObjCon.update()
            SumCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmBeiblattStamm, in Speichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub DatenbankenSchließen()
        ObjCon.schließen()
        SumCon.schließen()
    End Sub
End Class
