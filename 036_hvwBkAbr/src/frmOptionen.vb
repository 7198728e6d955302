' Shows and saves eight general settings for the operating-cost statement, each stored as a
' numbered row in the AllgEinstellungen table. AeSelect loads the rows when the form opens, adds a
' default row for any number that is missing, and copies each value into a combo box or check box.
' cmdOK_Click queries the rows again, writes the control states back and passes the table to the
' connection's update. The two methods handle the numbers in the same order and use the same
' default texts, so a change to one setting has to be made in both.
Imports quariRa.hvwfunktionen
Imports quariRa.hvwErrorclass
Imports quariRa.hvwStandardForm
Imports JetOleDb
Imports System.Data

Public Class frmOptionen

    ''' <summary>
    ''' Holds the queried setting rows plus any default rows added for missing numbers; cmdOK_Click
    ''' replaces it with a fresh query result.
    ''' </summary>
    Dim AeData As DataTable

    ''' <summary>
    ''' Shared by loading and saving; its pfad must be set before the first query, which is why Load
    ''' assigns it before calling AeSelect.
    ''' </summary>
    Dim AeCon As New hvwDBCon.hvwDBConNET

    ''' <summary>
    ''' Runs on every change of Visible as well as on FormClosed, so the connection is closed not
    ''' only when the form goes away.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        AeCon.schließen()
    End Sub

    Private Sub frmOptionen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Errors caught below are reported with this module name and the ProgrammName set in each
        ' Catch.
        err.dllName = "hvwBkAbr"
        Try
            MenuBar.Visible = False
            ToolBar.Visible = False

            ' The settings come from the database of the current client, so the path has to be set
            ' before AeSelect runs its query.
            AeCon.pfad = Info.HvDbPfadMand

            Call AeSelect()

            ' Scales the font by the program-wide factor, and AutoScaleMode.Font lets the controls
            ' grow with it; for example a factor of 1.25 turns a 8 pt font into 10 pt.
            Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * Info.ScaleFaktor)
            Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font

            ' With read-only rights, nurLesen locks the form, and the next lines then adjust
            ' single controls.
            If Info.Zugriffsrecht.BkAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)

                ' Cancel is enabled again so a read-only user can still leave the form.
                cmdAbbrechen.Enabled = True
                ' This check box is disabled explicitly in addition to what nurLesen does.
                chckKeineUstZusamenstell.Enabled = False

            End If
        Catch ex As Exception
            err.ProgrammName = "frmOptionen, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each setting follows the same pattern: find the number, create a row with its default value
    ''' and description if it is missing, then set the control from AllgEinstWert.
    ''' </summary>
    Private Sub AeSelect()
        Try
            Dim tmpDataView As DataView
            Dim row As Integer
            Dim datenzeile As DataRow

            ' The eight numbers listed here have to match the numbers searched below and in
            ' cmdOK_Click.
            AeData = AeCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 133 OR AllgEinstNr = 136 OR AllgEinstNr = 137 " & _
                                            "OR AllgEinstNr = 337 OR AllgEinstNr = 338 OR AllgEinstNr = 637 OR AllgEinstNr = 638 OR AllgEinstNr = 639 ")
            tmpDataView = New DataView(AeData)
            ' DataView.Find searches the sort key, so Find(133) only works because the view is
            ' sorted by AllgEinstNr; it returns the view index, or -1 when the number is missing.
            tmpDataView.Sort = "AllgEinstNr"

            '--------------------<<< AeCData 133 BK-E-Abr UstAutomatik(0=Nein,1=Ja,2=nur Instandh ab 95) >>>----------------
            row = -1
            row = tmpDataView.Find(133)
            ' Example: if 133 has no row yet, a new row with value 0 is added to AeData and the
            ' combo box shows index 0.
            If row < 0 Then
                datenzeile = AeData.NewRow
                With datenzeile
                    .Item("AllgEinstNr") = 133
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "BK-E-Abr UstAutomatik(0=Nein,1=Ja,2=nur Instandh ab 95)"
                End With
                AeData.Rows.Add(datenzeile)
            Else
                datenzeile = tmpDataView(row).Row
            End If
            ' The stored value is used directly as the list index, so the combo box entries must
            ' stay in the order 0, 1, 2 given in the description.
            cmbEAbrUstAutomJN.SelectedIndex = datenzeile.Item("AllgEinstWert")

            '---------------------<<< AeCData 136 BK-E-Abr Zusammenstellung nicht drucken(0=drucken,1=nicht drucken) >>>---------------
            row = tmpDataView.Find(136)
            If row < 0 Then
                datenzeile = AeData.NewRow
                With datenzeile
                    .Item("AllgEinstNr") = 136
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "BK-E-Abr Zusammenstellung nicht drucken(0=drucken,1=nicht drucken)"
                End With
                AeData.Rows.Add(datenzeile)
            Else
                datenzeile = tmpDataView(row).Row
            End If
            ' Any nonzero value ticks the box; cmdOK_Click writes back only 0 or 1.
            If datenzeile.Item("AllgEinstWert") = 0 Then
                chkKeineEAbrZusammenstell.Checked = False
            Else
                ' Setting this box also raises chkZusammenstellJN_CheckedChanged, which can
                ' disable chckGesamtSaldo before 637 is read.
                chkKeineEAbrZusammenstell.Checked = True
            End If

            '-------------------<<< AeCData 137 BK-Abr.allgem. Nachverr.Posten in Akonto(0=Nein,1=Ja) >>>------------------
            row = tmpDataView.Find(137)
            If row < 0 Then
                datenzeile = AeData.NewRow
                With datenzeile
                    .Item("AllgEinstNr") = 137
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "BK-Abr.allgem. Nachverr.Posten in Akonto(0=Nein,1=Ja)"
                End With
                AeData.Rows.Add(datenzeile)
            Else
                datenzeile = tmpDataView(row).Row
            End If
            If datenzeile.Item("AllgEinstWert") = 0 Then
                chkNachverrPoInAkonto.Checked = False
            Else
                chkNachverrPoInAkonto.Checked = True
            End If

            '------------------------<<< AeCData 337 Saldovortrag mitdrucken J/N >>>-----------------
            row = tmpDataView.Find(337)
            If row < 0 Then
                datenzeile = AeData.NewRow
                With datenzeile
                    .Item("AllgEinstNr") = 337
                    ' Numbers 337 and 338 get False as their default, unlike the others, which get
                    ' 0.
                    .Item("AllgEinstWert") = False
                    .Item("AllgEinstText") = "Saldovortrag mitdrucken J/N"
                End With
                AeData.Rows.Add(datenzeile)
            Else
                datenzeile = tmpDataView(row).Row
            End If
            ' The stored value of 337 is ignored when the form loads, so the box always starts
            ' unticked and saving writes 0 unless the user ticks it.
            chkSVmitdrucken.Checked = False '------ Option immer auf Nein gesetzt ---------

            '-------------------------<<< AeCData 338 Buchungsdetail bei NullSaldo mitdrucken J/N >>>---------------
            row = tmpDataView.Find(338)
            If row < 0 Then
                datenzeile = AeData.NewRow
                With datenzeile
                    .Item("AllgEinstNr") = 338
                    .Item("AllgEinstWert") = False
                    .Item("AllgEinstText") = "Buchungsdetail bei NullSaldo mitdrucken J/N"
                End With
                AeData.Rows.Add(datenzeile)
            Else
                datenzeile = tmpDataView(row).Row
            End If
            ' Here a nonzero value ticks the box, as for the other check boxes.
            If datenzeile.Item("AllgEinstWert") = 0 Then
                chkNullSaldenDrucken.Checked = False
            Else
                chkNullSaldenDrucken.Checked = True
            End If

            '--------------------------<<< AeCData 637 BK-Abr.GesamtSaldo-Zeile - ZusammenstellungNicht Mitdrucken >>>-----------
            row = tmpDataView.Find(637)
            If row < 0 Then
                datenzeile = AeData.NewRow
                With datenzeile
                    .Item("AllgEinstNr") = 637
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "BK-Abr.GesamtSaldo-Zeile - Zusammenstellung(0=Nein,1=Ja)"
                End With
                AeData.Rows.Add(datenzeile)
            Else
                datenzeile = tmpDataView(row).Row
            End If
            If datenzeile.Item("AllgEinstWert") = 0 Then
                chckGesamtSaldo.Checked = False
            Else
                chckGesamtSaldo.Checked = True
            End If

            '--------------------------<<< AeCData 638 Keine Ust -Zusammenstellung >>>-----------
            row = tmpDataView.Find(638)
            If row < 0 Then
                datenzeile = AeData.NewRow
                With datenzeile
                    .Item("AllgEinstNr") = 638
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "Keine Ust-Zusammenstellung(0=Nein,1=Ja)"
                End With
                AeData.Rows.Add(datenzeile)
            Else
                datenzeile = tmpDataView(row).Row
            End If
            If datenzeile.Item("AllgEinstWert") = 0 Then
                chckKeineUstZusamenstell.Checked = False
            Else
                chckKeineUstZusamenstell.Checked = True
            End If

            ' The box for 637 was just set from its stored value, which may undo what the
            ' CheckedChanged handler did while 136 was loaded. This block applies the rule again:
            ' with 136 ticked, chckGesamtSaldo is unticked and locked.
            If chkKeineEAbrZusammenstell.Checked Then
                chckGesamtSaldo.Checked = False
                chckGesamtSaldo.Enabled = False
            Else
                chckGesamtSaldo.Enabled = True
            End If

            '--------------------------<<< AeCData 639 Keine VO-Verständigung >>>-----------
            row = tmpDataView.Find(639)
            If row < 0 Then
                datenzeile = AeData.NewRow
                With datenzeile
                    .Item("AllgEinstNr") = 639
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "Keine VO-Verständigung (0=Nein(VO=JA), 1=Ja(VO=NEIN))"
                End With
                AeData.Rows.Add(datenzeile)
            Else
                datenzeile = tmpDataView(row).Row
            End If
            ' Unlike the If blocks above, this sets the box in one expression; a nonzero value
            ' ticks it.
            chkKeineVoVerstDrucken.Checked = Not (datenzeile.Item("AllgEinstWert") = 0)
            '-----------------------------<------- Ende AllgEinstData ------------>-------------------------

            Me.BindingContext(AeData).EndCurrentEdit()
            ' Pending edits are ended first so that default rows added for missing numbers are
            ' included when the table is passed to update, before the user changes anything.
            AeCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmOptionen, in AeSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves without writing; only the default rows added during loading have been passed to
    ''' update.
    ''' </summary>
    Private Sub cmdAbbrechen_Click(sender As System.Object, e As System.EventArgs) Handles cmdAbbrechen.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Queries the rows again instead of reusing AeData from loading, and uses the same
    ''' find-or-create pattern so every number has a row to write into.
    ''' </summary>
    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        Dim tmpDataView As DataView
        Dim row As Integer
        Dim datenzeile As DataRow

        ' This has to list the same numbers as the query in AeSelect.
        AeData = AeCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 133 OR AllgEinstNr = 136 OR AllgEinstNr = 137 " & _
             "OR AllgEinstNr = 337 OR AllgEinstNr = 338 OR AllgEinstNr = 637 OR AllgEinstNr = 638 OR AllgEinstNr = 639 ")
        tmpDataView = New DataView(AeData)
        tmpDataView.Sort = "AllgEinstNr"

        '--------------------<<< AeCData 133 BK-E-Abr UstAutomatik(0=Nein,1=Ja,2=nur Instandh ab 95) >>>----------------
        row = -1
        row = tmpDataView.Find(133)
        If row < 0 Then
            datenzeile = AeData.NewRow
            With datenzeile
                .Item("AllgEinstNr") = 133
                .Item("AllgEinstWert") = 0
                .Item("AllgEinstText") = "BK-E-Abr UstAutomatik(0=Nein,1=Ja,2=nur Instandh ab 95)"
            End With
            AeData.Rows.Add(datenzeile)
        Else
            datenzeile = tmpDataView(row).Row
        End If
        ' The combo index is stored as the value; for example the third entry stores 2.
        datenzeile.Item("AllgEinstWert") = cmbEAbrUstAutomJN.SelectedIndex

        '---------------------<<< AeCData 136 BK-E-Abr Zusammenstellung nicht drucken(0=drucken,1=nicht drucken) >>>---------------
        row = tmpDataView.Find(136)
        If row < 0 Then
            datenzeile = AeData.NewRow
            With datenzeile
                .Item("AllgEinstNr") = 136
                .Item("AllgEinstWert") = 0
                .Item("AllgEinstText") = "BK-E-Abr Zusammenstellung nicht drucken(0=drucken,1=nicht drucken)"
            End With
            AeData.Rows.Add(datenzeile)
        Else
            datenzeile = tmpDataView(row).Row
        End If
        ' Each check box is stored as 1 when ticked and 0 otherwise, whatever the stored value was
        ' before.
        If chkKeineEAbrZusammenstell.Checked Then
            datenzeile.Item("AllgEinstWert") = 1
        Else
            datenzeile.Item("AllgEinstWert") = 0
        End If

        '-------------------<<< AeCData 137 BK-Abr.allgem. Nachverr.Posten in Akonto(0=Nein,1=Ja) >>>------------------
        row = tmpDataView.Find(137)
        If row < 0 Then
            datenzeile = AeData.NewRow
            With datenzeile
                .Item("AllgEinstNr") = 137
                .Item("AllgEinstWert") = 0
                .Item("AllgEinstText") = "BK-Abr.allgem. Nachverr.Posten in Akonto(0=Nein,1=Ja)"
            End With
            AeData.Rows.Add(datenzeile)
        Else
            datenzeile = tmpDataView(row).Row
        End If
        If chkNachverrPoInAkonto.Checked Then
            datenzeile.Item("AllgEinstWert") = 1
        Else
            datenzeile.Item("AllgEinstWert") = 0
        End If

        '------------------------<<< AeCData 337 Saldovortrag mitdrucken J/N >>>-----------------
        row = tmpDataView.Find(337)
        If row < 0 Then
            datenzeile = AeData.NewRow
            With datenzeile
                .Item("AllgEinstNr") = 337
                .Item("AllgEinstWert") = False
                .Item("AllgEinstText") = "Saldovortrag mitdrucken J/N"
            End With
            AeData.Rows.Add(datenzeile)
        Else
            datenzeile = tmpDataView(row).Row
        End If
        ' Because loading always unticks this box, 337 is stored as 0 unless the user ticked it in
        ' this session.
        If chkSVmitdrucken.Checked Then
            datenzeile.Item("AllgEinstWert") = 1
        Else
            datenzeile.Item("AllgEinstWert") = 0
        End If

        '-------------------------<<< AeCData 338 Buchungsdetail bei NullSaldo mitdrucken J/N >>>---------------
        row = tmpDataView.Find(338)
        If row < 0 Then
            datenzeile = AeData.NewRow
            With datenzeile
                .Item("AllgEinstNr") = 338
                .Item("AllgEinstWert") = False
                .Item("AllgEinstText") = "Buchungsdetail bei NullSaldo mitdrucken J/N"
            End With
            AeData.Rows.Add(datenzeile)
        Else
            datenzeile = tmpDataView(row).Row
        End If
        If chkNullSaldenDrucken.Checked Then
            datenzeile.Item("AllgEinstWert") = 1
        Else
            datenzeile.Item("AllgEinstWert") = 0
        End If

        '--------------------------<<< AeCData 637 BK-Abr.GesamtSaldo-Zeile - ZusammenstellungNicht Mitdrucken >>>-----------
        row = tmpDataView.Find(637)
        If row < 0 Then
            datenzeile = AeData.NewRow
            With datenzeile
                .Item("AllgEinstNr") = 637
                .Item("AllgEinstWert") = 0
                .Item("AllgEinstText") = "BK-Abr.GesamtSaldo-Zeile - Zusammenstellung(0=Nein,1=Ja)"
            End With
            AeData.Rows.Add(datenzeile)
        Else
            datenzeile = tmpDataView(row).Row
        End If
        ' When 136 is ticked this box is disabled and unticked, so 637 is then stored as 0.
        If chckGesamtSaldo.Checked Then
            datenzeile.Item("AllgEinstWert") = 1
        Else
            datenzeile.Item("AllgEinstWert") = 0
        End If

        '--------------------------<<< AeCData 638 Keine Ust -Zusammenstellung >>>-----------
        row = tmpDataView.Find(638)
        If row < 0 Then
            datenzeile = AeData.NewRow
            With datenzeile
                .Item("AllgEinstNr") = 638
                .Item("AllgEinstWert") = 0
                .Item("AllgEinstText") = "Keine Ust-Zusammenstellung(0=Nein,1=Ja)"
            End With
            AeData.Rows.Add(datenzeile)
        Else
            datenzeile = tmpDataView(row).Row
        End If
        If chckKeineUstZusamenstell.Checked Then
            datenzeile.Item("AllgEinstWert") = 1
        Else
            datenzeile.Item("AllgEinstWert") = 0
        End If

        '--------------------------<<< AeCData 639 Keine VO-Verständigung >>>-----------
        row = tmpDataView.Find(639)
        If row < 0 Then
            datenzeile = AeData.NewRow
            With datenzeile
                .Item("AllgEinstNr") = 639
                .Item("AllgEinstWert") = 0
                .Item("AllgEinstText") = "Keine VO-Verständigung (0=Nein(VO=JA), 1=Ja(VO=NEIN))"
            End With
            AeData.Rows.Add(datenzeile)
        Else
            datenzeile = tmpDataView(row).Row
        End If
        If chkKeineVoVerstDrucken.Checked Then
            datenzeile.Item("AllgEinstWert") = 1
        Else
            datenzeile.Item("AllgEinstWert") = 0
        End If
        '-----------------------------<------- Ende AllgEinstData ------------>-------------------------

        Me.BindingContext(AeData).EndCurrentEdit()
        ' Writes the collected values through the connection before the form is closed and
        ' disposed.
        AeCon.update()

        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Keeps the rule that the total-balance line cannot be chosen while 136 is ticked; unticking
    ''' 136 only enables the box again and does not restore its earlier tick. It also runs when
    ''' AeSelect sets the box in code.
    ''' </summary>
    Private Sub chkZusammenstellJN_CheckedChanged(sender As Object, e As EventArgs) Handles chkKeineEAbrZusammenstell.CheckedChanged
        If chkKeineEAbrZusammenstell.Checked Then
            chckGesamtSaldo.Checked = False
            chckGesamtSaldo.Enabled = False
        Else
            chckGesamtSaldo.Enabled = True
        End If
    End Sub


End Class
