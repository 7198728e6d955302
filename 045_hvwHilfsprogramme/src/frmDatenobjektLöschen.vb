' Base form for deleting one data object, where each subclass supplies the selection help, input
' check, confirmation question, object, table name and access right. Load puts the warning text in
' place, adds an F2 menu item, switches to read-only for read access, and builds a DataExchanger
' between the client database and its temp database. Start checks the database versions, the
' inputs, the confirmation and the last-object guard in that order. It then hands the object to
' Delete, and the exchanger's progress events drive the label and bar.
Option Strict On
Imports quariRa.funktionen
Imports hvwAllgError.err
Imports hvwZwInfo.Info

Public MustInherit Class frmDatenobjektLöschen

    Protected MustOverride Sub Auswahlhilfe()

    Protected MustOverride Function SicherheitsfrageWurdeBestaetigt() As Boolean

    Protected MustOverride Function SindEingabenValid() As Boolean

    Protected MustOverride Sub SetDatenObjekt()

    Protected MustOverride Property DatenObjekt As IDatenObjekt

    Protected MustOverride ReadOnly Property Zugriffsrecht As hvwZwInfo.Zugriffsrechte.Berechtigung

    Protected MustOverride ReadOnly Property WarnungsHinweis As String

    Protected MustOverride ReadOnly Property TableName As String

    ''' <summary>
    ''' Built in Load and Nothing until then; Start and the deletion both rely on it.
    ''' </summary>
    Protected _dataExchanger As DataExchanger

    Private Sub frmDatenObjektLöschen_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' F2 also calls SetDatenObjekt so the chosen object is taken over at once.
        If e.KeyCode = Keys.F2 Then
            Auswahlhilfe()
            SetDatenObjekt()
        End If

    End Sub

    Private Sub frmDatenobjektLöschen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            lblInfotext.Text = WarnungsHinweis
            err.DllName = "hvwHilfsprogramme"

            ' Limits the object number input to the globally configured length.
            inpObjNr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength
            ErstelleToolbar()
            SetzeZugriffsrecht()
            ErstelleDatentransferierer()

            ' Sets Info only if no other form has set it already.
            If DbHandler.Info Is Nothing Then DbHandler.Info = Info

        Catch ex As Exception
            err.ProgrammName = "frmDatenobjektLöschen, in Form_Load"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub SetzeZugriffsrecht()

        Try
            ' Only read access locks the form; any other right leaves it editable.
            If Zugriffsrecht = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDatenobjektLöschen, in SetzeZugriffsrecht"
            err.VbStandardFehler(ex)
        End Try

    End Sub


#Region "Toolbar"
    Private Sub ErstelleToolbar()
        Try
            setMenu(False)
            ToolBar.Visible = False
            addMenuBarItem("AuswahlHilfe", "Auswahlhilfe (F2)", "")
            ' Clicking the menu item runs only Auswahlhilfe, without the SetDatenObjekt call that
            ' F2 makes.
            AddHandler MenuBar.Items("AuswahlHilfe").Click, Sub(s, e) Auswahlhilfe()
        Catch ex As Exception
            err.ProgrammName = "frmDatenobjektLöschen, in ErstelleToolbar"
            err.VbStandardFehler(ex)
        End Try

    End Sub
#End Region

#Region "Datentransfer"
    Private Sub ErstelleDatentransferierer()


        Try

            ' The temp database path is derived from the client database path, so both follow the
            ' current client.
            _dataExchanger = New DataExchanger(Info.HvDbPfadMand, funktionen.GetPfadZurTempDb(Info.HvDbPfadMand), err)

            AddHandler _dataExchanger.ProgressChanged, AddressOf ProgressChanged
            AddHandler _dataExchanger.ResetProgress, AddressOf ResetProgress

        Catch ex As Exception
            err.ProgrammName = "frmDatenobjektLöschen, in ErstelleDatentransferierer"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    Protected Sub LadeDatenObjekt()

        lblName.Text = DatenObjekt.GetNameVonDatenObjekt()
        lblAnschrift.Text = DatenObjekt.GetAnschriftVonDatenObjekt()

        ' Start stays disabled until the loaded object reports itself valid.
        cmdStart.Enabled = DatenObjekt.IsValid

    End Sub

    Private Sub ProgressChanged(status As String)
        lblProgress.Text = status
        ' Each "Kopiere Daten " message advances one step, and the end message fills the bar
        ' whatever steps were missed. DoEvents repaints during the long run.
        If status.IndexOf("Kopiere Daten ") >= 0 Then progBar.PerformStep()

        If status.Equals("Verarbeitung beendet") Then
            progBar.Value = progBar.Maximum
        End If

        Application.DoEvents()
    End Sub

    Private Sub ResetProgress(maximum As Integer)
        ' With a maximum of 5, five copy messages bring the bar to full.
        progBar.Value = 0
        progBar.Maximum = maximum
        lblProgress.Text = "Beginne Verarbeitung..."
        Application.DoEvents()
    End Sub

    Protected Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click

        ' A temp database with another update version stops the run before any input is checked.
        If Not DbHandler.IstDbUpdateVersionIdentisch(funktionen.GetPfadZurTempDb(Info.HvDbPfadMand), Info.DBVersion) Then
            MsgBox("Unterschiedliche DatenbankVersionen. Verarbeitung kann nicht durchgeführt werden...", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Abbruch")
            Exit Sub
        End If

        Try
            If Not (SindEingabenValid()) Then
                Exit Sub
            End If

            If Not (SicherheitsfrageWurdeBestaetigt()) Then
                Exit Sub
            End If

            ' When the table holds only this object, the run stops without a message from this
            ' method.
            If _dataExchanger.IstEinzigesObjekt(TableName) Then
                Exit Sub
            End If

            ' Re-reads the object right before deletion so it matches the current input.
            SetDatenObjekt()
            ' Off while the deletion runs, as its progress lets clicks through.
            cmdStart.Enabled = False
            EntferneDataOjbect()
            ' Errors from the deletion are caught inside EntferneDataOjbect, so the button is
            ' enabled again after a failure as well.
            cmdStart.Enabled = True

        Catch ex As Exception
            err.ProgrammName = "frmDatenobjektLöschen, in cmdStart_Click"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    Private Sub EntferneDataOjbect()

        Try
            DatenObjekt.Delete(_dataExchanger)

        Catch ex As Exception
            err.ProgrammName = "frmDatenobjektLöschen, in EntferneDataOjbect"
            err.VbStandardFehler(ex)

        End Try

    End Sub
#End Region

End Class
