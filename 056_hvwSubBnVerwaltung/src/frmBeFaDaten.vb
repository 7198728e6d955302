' Shows and edits the tax office data of one tenant record, or of a sub-tenant record when
' Info.SubBnNummer is set. On load it reads that record, fills the office list from a general
' table and binds the two text boxes to the record. Both combo boxes write their choice straight
' back into the record through their SelectedIndexChanged handlers. OK commits pending edits and
' saves through BnCon, and Cancel only closes.
Imports quariRa.Funktionen
Imports hvwDBCon.hvwDBConNET
Imports quariRa.iniDatei

Public Class frmBeFaDaten

    Private ObjNr As Integer
    Private BeNr As Integer
    Private BnNr As Integer
    ' "Sub", wenn der Sub-Bestandnehmerstamm die Daten eines Sub-Bestandnehmers (Info.SubBnNummer) zeigt
    Private Sub_ As String = ""

    Private FaData As DataTable
    Private FaCon As New hvwDBCon.hvwDBConNET

    Private BnData As DataTable
    Private BnCon As New hvwDBCon.hvwDBConNET


    ' Prozedur zum Schließen der Datenbanken
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        ' Runs both when the form is hidden and when it is closed.
        BnCon.Schließen()
        FaCon.Schließen()
    End Sub

    Private Sub frmBeFaDaten_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        err.DllName = "brariTo"

        Try

            MenuBar.Visible = False
            ToolBar.Visible = False

            ' Schriftart anpassen, falls andere Bildschirmauflösung

            Font = New Font(Font.FontFamily, Font.Size * CSng(Info.ScaleFaktor))
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font

            ObjNr = Info.ObjektNummer
            BeNr = Info.BeNummer
            BnNr = Info.BnNummer
            ' The "Sub" prefix switches the table and every column name to the sub-tenant variant,
            ' and the last key column changes to SubBnSubBnNr.
            If Info.SubBnNummer > 0 Then
                Sub_ = "Sub"
                BnNr = Info.SubBnNummer
            End If

            BnCon.Pfad = Info.HvDbPfadMand
            BnData = BnCon.abfrageAusführen("SELECT * FROM " & Sub_ & "BestandnehmerDaten WHERE " & Sub_ & "BnObjNr = " & _
                                            ObjNr & " AND " & Sub_ & "BnBeNr = " & BeNr & " AND " & If(Sub_ = "", "BnBnNr", "SubBnSubBnNr") & " = " & _
                                            BnNr)


            ' Finanzamt-Daten (FaName) in cmb eintragen

            FaCon.Pfad = Info.HvDbPfadAllg

            ' BnFaNr stores the office's FaNummer; the list position is looked up from it.
            FaData = FaCon.abfrageAusführen("SELECT * FROM AllgFaDaten ORDER BY FaNummer")


            ' Items are added in FaNummer order, so a combo index equals the matching FaData row
            ' index, which cmbFaNr_SelectedIndexChanged relies on.
            For Each FaRow As DataRow In FaData.Rows()

                cmbFaNr.Items.Add(FaRow.Item("FaName"))
            Next

            'Binding kreieren

            With inpBnReferat
                .DataBindings.Clear()
                .DataBindings.Add("Text", BnData, Sub_ & "BnReferat")
            End With

            With inpBnSteuerNr
                .DataBindings.Clear()
                .DataBindings.Add("Text", BnData, Sub_ & "BnSteuerNr")
            End With

            'cmb-selected Index herausfinden

            If IsDBNull(BnData.Rows(0).Item(Sub_ & "BnFaNr")) Then
                ' Setting SelectedIndex fires cmbFaNr_SelectedIndexChanged, so a missing office
                ' becomes the first office's FaNummer in the record.
                cmbFaNr.SelectedIndex = 0
            Else
                ' The stored FaNummer is found in FaData, and its row position becomes the combo
                ' index; for example, the third row sorted by FaNummer gives index 2.
                cmbFaNr.SelectedIndex = FaData.Rows.IndexOf(FaData.Select("FaNummer = " & CInt(BnData.Rows(0).Item(Sub_ & "BnFaNr"))).FirstOrDefault)
            End If

            If IsDBNull(BnData.Rows(0).Item(Sub_ & "BnVoranmPeriode")) Then
                ' This also fires the period handler, which enables or disables the fields and
                ' writes the index back.
                cmbVoranmPeriode.SelectedIndex = 0
            Else
                cmbVoranmPeriode.SelectedIndex = CInt(BnData.Rows(0).Item(Sub_ & "BnVoranmPeriode"))
            End If

        Catch ex As Exception

            err.ProgrammName = "frmBeFaDaten, in FormLoad"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    Private Sub Speichern() Handles cmdOK.Click

        ' Pushes edits still pending in the bound text boxes into BnData, so BnCon.Update saves
        ' them too.
        BindingContext(BnData).EndCurrentEdit()

        BnCon.Update()

        Me.Close()
        Me.Dispose()

    End Sub
    Private Sub cmdAbbrech_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbbrech.Click

        Me.Close()
        Me.Dispose()

    End Sub

    Private Sub cmbVoranmPeriode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVoranmPeriode.SelectedIndexChanged


        ' Index 0 turns off the office, reference and tax number inputs.
        If cmbVoranmPeriode.SelectedIndex = 0 Then

            inpBnReferat.Enabled = False
            inpBnSteuerNr.Enabled = False
            cmbFaNr.Enabled = False

        Else
            inpBnReferat.Enabled = True
            inpBnSteuerNr.Enabled = True
            cmbFaNr.Enabled = True

        End If

        ' The combo index itself is stored as the period value.
        BnData.Rows(0).Item(Sub_ & "BnVoranmPeriode") = cmbVoranmPeriode.SelectedIndex


    End Sub

    Private Sub cmbFaNr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFaNr.SelectedIndexChanged

        ' Stores the FaNummer of the FaData row at the same position as the chosen item.
        BnData.Rows(0).Item(Sub_ & "BnFaNr") = FaData.Rows(cmbFaNr.SelectedIndex).Item("FaNummer")

    End Sub


End Class
