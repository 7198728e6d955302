' Shows and saves four billing option checkboxes for the mandate database. Three of them come from
' the first row of AllgMandDaten and one from setting 129 in AllgEinstellungen. On load, the
' database model is opened under this form's name, the boxes are filled, the font is scaled and
' the form is locked if access is read-only. The cmdClose button writes all four values back as
' '0' or '1' strings and closes the form. FormClosing then releases the database under the same
' form name.
Imports JetOleDb
Imports quariRa.Funktion
Imports hvwZwInfo

Public Class frmHeAbrOptionen
#Region "Form events"
    Private Sub frmHeAbrOptionen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwHeAbr"
        Try
            menuBar.Visible = False                 'Menbbar und ToolBar in Forms unsichtbar machen
            toolBar.Visible = False
            ' The model is created before MandSelect and AeSelect run, because both read through
            ' DbModelller._dbModel.
            DbModelller.EinmaligErzeugen(Info.HvDbPfadMand, Me.Name)
            MandSelect()
            AeSelect()
            Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * Info.ScaleFaktor)
            Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
            ' For read-only users nurLesen applies to the whole form. EinstellungenSpeichern also
            ' returns early for them, so nothing is written back.
            If Info.Zugriffsrecht.HeAbr = Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
        Catch ex As Exception
            err.ProgrammName = "frmHeAbrOptionen, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region

#Region "Change or Updating funktion"
    Sub MandSelect()
        Try
            Dim hvTableMand As DataTable = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT * FROM AllgMandDaten; ")
            ' Only the first row is read; an empty table makes Rows(0) throw, which the Catch
            ' reports. A null or 0 leaves the box unchecked, while any other value such as 1
            ' checks it.
            chkHeAufteil.Checked = Not hvTableMand.Rows(0).IsNull("MandHeAufteil") AndAlso Not hvTableMand.Rows(0)("MandHeAufteil") = 0
            chkHeKeinSv_ObjTeil.Checked = Not hvTableMand.Rows(0).IsNull("MandHeKeinSv") AndAlso Not hvTableMand.Rows(0)("MandHeKeinSv") = 0
            chkHekeinSvAuswVorm_HeTeil.Checked = Not hvTableMand.Rows(0).IsNull("MandHeKeinSvAuswVorm") AndAlso Not hvTableMand.Rows(0)("MandHeKeinSvAuswVorm") = 0
        Catch ex As Exception
            err.ProgrammName = "frmHeAbrOptionen, in MandSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub AeSelect()
        Try
            Dim hvTableAe As DataTable = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 129")
            ' When setting 129 is missing, a row with value '0' is inserted so that the later
            ' UPDATE in EinstellungenSpeichern has a row to change. The checkbox then keeps its
            ' designer default.
            If Not hvTableAe Is Nothing AndAlso hvTableAe.Rows.Count > 0 Then
                ' The stored string is converted implicitly to Boolean, so '1' checks the box and
                ' '0' unchecks it.
                chkHeKeinSVAbrVorm_ObjTeil.Checked = hvTableAe.Rows(0)("AllgEinstWert")
            Else
                DbModelller._dbModel.DbMandant.ChangeDaten("INSERT INTO AllgEinstellungen VALUES(129, '0', 'He-Abr, kein gebuchter SVAbrVorm ObjTeil (0=SV,1=kein SV)')", Nothing)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHeAbrOptionen, in AeSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region

#Region "Update and Save Query-Funktion for Allgeinstellungen"
    Private Sub UpdateAllgEinstellungen(ByVal einstNr As Integer, ByVal einstWert As String)
        Try
            ' The value is quoted as a string in the SQL, while the setting number is inserted
            ' unquoted.
            DbModelller._dbModel.DbMandant.ChangeDaten("UPDATE AllgEinstellungen " &
                                                           " SET AllgEinstWert = '" & einstWert & "'" &
                                                           " WHERE AllgEinstNr = " & einstNr, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmHeAbrOptionen, in UpdateAllgEinstellungen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub EinstellungenSpeichern()
        Try
            If Info.Zugriffsrecht.HeAbr = Zugriffsrechte.Berechtigung.Lesezugriff Then Exit Sub
            Dim einstWert As String = "0"
            If chkHeKeinSVAbrVorm_ObjTeil.Checked Then einstWert = "1"
            UpdateAllgEinstellungen(129, einstWert)
            ' Checked value update into hvTableMand

            Dim heaufteil As String = "0"
            If (chkHeAufteil.Checked) Then heaufteil = "1"
            Dim heKeinSv_ObjTeil As String = "0"
            If (chkHeKeinSv_ObjTeil.Checked) Then heKeinSv_ObjTeil = "1"
            Dim hekeinSvAuswVorm_HeTeil As String = "0"
            If (chkHekeinSvAuswVorm_HeTeil.Checked) Then hekeinSvAuswVorm_HeTeil = "1"
            ' There is no WHERE clause, so every row of AllgMandDaten gets the three flags.
            ' MandSelect reads back only the first row.
            DbModelller._dbModel.DbMandant.ChangeDaten("UPDATE AllgMandDaten  SET MandHeAufteil ='" & heaufteil & "', MandHeKeinSv ='" & heKeinSv_ObjTeil & "', MandHeKeinSvAuswVorm ='" & hekeinSvAuswVorm_HeTeil & "'", Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmHeAbrOptionen, in EinstellungenSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        ' Saving happens only through this button; closing the window any other way skips
        ' EinstellungenSpeichern.
        EinstellungenSpeichern()
        Me.Close()
        Me.Dispose()
    End Sub
#End Region

#Region "DBClose"
    Private Sub frmHeAbrOptionen_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Releases the database that was opened under Me.Name when the form loaded.
        DbModelller.DbClose(Me.Name)
    End Sub
#End Region
End Class
