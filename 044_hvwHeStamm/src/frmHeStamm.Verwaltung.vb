' Handles the owner record form's grid input, owner changes and links to the appointment, document
' and call-list tools, and it switches the form's controls on or off. Key presses in the repair
' grid are filtered by column through a handler that is attached whenever a cell editor opens.
' Owner changes and tool calls share the current row (HeData at DataPosition), the Info context
' and the object and owner numbers shown in SelObjNr and SelHeNr. Two MAX queries report whether
' the object table or the owner table is empty.
Option Explicit On

Imports System.ComponentModel
Imports quariRa
Imports GlobaleProperties
Imports hvwDBCon
Imports InputFeld.InputField
Imports hvwAdressStamm
Imports AdressLabel.AdressLabel
Imports hvwAuswahlhilfen
Imports hvwZwInfo
Imports renvaZo.TerminVerwalter

Partial Public Class frmHeStamm
    Inherits quariRa.hvwStandardForm

    'Wird vom Windows Form-Designer benötigt.

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            ' The base class is disposed in Finally, so it still runs if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region
    Private Sub gridInstandsetzung_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdInstandsetzung.EditingControlShowing
        If TypeOf e.Control Is System.Windows.Forms.TextBox Then
            ' The grid reuses one TextBox editor for all its cells, so the old handler is removed
            ' first. Without this, handlers would pile up, and columns other than 2 to 4 would
            ' keep the filter.
            RemoveHandler CType(e.Control, TextBox).KeyPress, AddressOf GridTextBox_KeyPress
        End If

        ' Only columns 2, 3 and 4 get key filtering. Every other column accepts any key.
        If ((grdInstandsetzung.CurrentCell.ColumnIndex = 2 Or grdInstandsetzung.CurrentCell.ColumnIndex = 3 _
       Or grdInstandsetzung.CurrentCell.ColumnIndex = 4) And TypeOf e.Control Is System.Windows.Forms.TextBox) Then

            Dim tb As TextBox = CType(e.Control, TextBox)
            AddHandler tb.KeyPress, AddressOf GridTextBox_KeyPress
        End If
    End Sub


    Private Sub GridTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        If grdInstandsetzung.CurrentCell.ColumnIndex = 3 Or grdInstandsetzung.CurrentCell.ColumnIndex = 4 Then
            ' Columns 3 and 4 accept only digits and Backspace (Chr(8)), so they hold whole
            ' numbers.
            e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = Chr(8))
        Else

            ' Column 2 allows at most one comma and one minus sign. For example, with "12,5"
            ' already typed, another "," is rejected, but "-" is still accepted.
            If InStr(sender.Text, ",") And e.KeyChar = "," Then
                e.Handled = True
            ElseIf InStr(sender.Text, "-") And e.KeyChar = "-" Then
                e.Handled = True
            Else
                e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = Chr(8) Or e.KeyChar = "," Or e.KeyChar = "-")
            End If
        End If
    End Sub

    Private Sub lblAdressenObjekt_UpdateStammDaten(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAdressenObjekt.UpdateStammDaten
        '' Eigentümer setzen bevor irgendwas passiert
        HeData.Rows(DataPosition)("AdrNr") = Me.lblAdressenObjekt.AdressNummer
        Me.lblHeName.Text = Me.lblAdressenObjekt.AdressName

        Me.DatenSpeichern()


    End Sub

    Public Overrides Sub tscmdTerminVerwaltung(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The appointment label joins the formatted object and owner numbers with the owner's
        ' address name.
        Dim kuerzel As String = funktionen.FormatObjBeBn(SelObjNr.Text, SelHeNr.Text, 0, "-", 0) & " / " & lblAdressenObjekt.AdressName
        Dim outlookSync As Boolean = funktionen.OutlookSyncActive(Info)
        Dim tempSpacePfad As String = ""
        If outlookSync Then
            ' A temporary folder path is looked up only when Outlook sync is active. Otherwise an
            ' empty path is passed.
            tempSpacePfad = funktionen.GetTempSpacePfadEndsWBackslash(Info.HvDbPfadMand, True)
        End If

        ' The appointment list is reloaded only when creating the appointment returns True.
        If (renvaZo.TerminVerwalter.TerminVonExternErstellen(kuerzel, Me.Info, outlookSync, tempSpacePfad, -1)) Then
            Me.LoadTerminverwaltung()
        End If
    End Sub

    ' Dokumentenverwaltung des Hauseigentümers: über das Programme-Menü des Hauptbilds, mit Objekt- und He-Nummer.
    Public Overrides Sub tscmdDokuVerwaltung(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNothing(ParentForm) Then Exit Sub
        Dim hauptMenu As MenuStrip = ParentForm.Controls("mnuProgramme")
        If IsNothing(hauptMenu) Then Exit Sub
        ' The target numbers are set in the shared Info before the menu click, and the other
        ' numbers are reset to 0. CInt throws if either text field is not numeric.
        Info.ObjektNummer = CInt(SelObjNr.Text) : Info.HeNummer = CInt(SelHeNr.Text) : Info.BeNummer = 0 : Info.BnNummer = 0 : Info.AdressNummer = 0
        ' The Tag is set before PerformClick, so the second menu item's handler sees it at click
        ' time.
        hauptMenu.Items(1).Tag = "Stammaufruf"
        hauptMenu.Items(1).PerformClick()
    End Sub

    Public Overrides Sub tsMenuItemNeuerAnruf_Click(ByVal sender As Object, ByVal e As EventArgs)
        AnruflisteÖffnen(True)
        ' CheckAnruflisten runs only after a new call has been entered, not when calls are just
        ' being managed.
        CheckAnruflisten()
    End Sub

    Public Overrides Sub tsMenuItemAnrufeVerwalten_Click(ByVal sender As Object, ByVal e As EventArgs)
        AnruflisteÖffnen(False)
    End Sub

    ' Die Anrufliste der Hauseigentümer (AufrufArt He) bei der Adresse des gezeigten Eigentümers.
    Private Overloads Sub AnruflisteÖffnen(ByVal neuerAnruf As Boolean)
        AnruflisteÖffnen(neuerAnruf, lblAdressenObjekt.AdressNummer, quariRa.frmAnruflisten.AufrufArt.He, -1)
    End Sub

    Private Function SindKeineObjekteVorhanden() As Boolean
        Using cn As New hvwDBConNET
            cn.pfad = Info.HvDbPfadMand
            Dim dt As DataTable = cn.abfrageAusführen("SELECT MAX(ObjNummer) AS MaxObjNr FROM ObjDaten; ")

            ' MAX over an empty table returns one row with NULL, so the IsNull check is what
            ' detects an empty ObjDaten.
            If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse dt.Rows(0).IsNull("MaxObjNr") Then
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Private Sub SetEnabled(ByVal parentCtr As Control, ByVal Enabled As Boolean)
        For Each Ctr As Control In parentCtr.Controls
            ' Only direct child controls are visited. The toolbar stays enabled, and its listed
            ' buttons are switched one by one.
            If Ctr.Name = ToolBar.Name Then

                tsMoveFirstDS.Enabled = Enabled
                tsMoveLastDS.Enabled = Enabled
                tsMoveNextDS.Enabled = Enabled
                tsMovePrevDS.Enabled = Enabled

                tsAuswahl.Enabled = Enabled
                tscmdLoeschen.Enabled = Enabled

                tscmdSpeichern.Enabled = Enabled
                tscmdAnrufliste.Enabled = Enabled
                tscmdDokuVerw.Enabled = Enabled
                tscmdTerminVerw.Enabled = Enabled

                ' The New button ignores Enabled and depends only on whether at least one object
                ' exists. This costs a database query each time the toolbar is reached.
                tscmdNeu.Enabled = Not SindKeineObjekteVorhanden()
            Else
                Ctr.Enabled = Enabled
            End If
        Next

    End Sub
    Private Function SindKeineHauseigentümerVorhanden() As Boolean
        Using cn As New hvwDBConNET
            cn.pfad = Info.HvDbPfadMand
            Dim dt As DataTable = cn.abfrageAusführen("SELECT MAX(HeObjNr) AS MaxObjNr FROM HauseigentümerDaten; ")

            ' Uses the same NULL-from-MAX test as the object check, here on the owner table.
            If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse dt.Rows(0).IsNull("MaxObjNr") Then
                Return True
            Else
                Return False
            End If
        End Using
    End Function

End Class
