' Adds setting row 388 and the Firmenlogos table to the DBMand database. It then builds the
' Auswahlhilfe filter tables in the DBAllg database and fills them with rows, showing a progress
' form while it works. Each block is a CREATE TABLE followed by a batch of AddNewZeile calls.
' Before each batch, the progress bar's Maximum is set to that batch's row count, so one
' PerformStep per insert fills the bar. AddNewZeile reports its own insert errors into Report, so
' one failed row does not stop the rest. Both connections are opened at the start and closed at
' the end.
Imports hvw.DBCon

Public Class Update92
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        version = 92
    End Sub


    Public Overrides Sub update()
        version = 92

        ' This version uses both databases: DBMand for the setting and Firmenlogos, and DBAllg for
        ' the three Auswahlhilfe tables and every AddNewZeile insert. init must have stored Info
        ' first.
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        Try
            ' Inserts setting 388 with the text value '0'. If the row is already there, the insert
            ' fails, and its message goes into Report only when ErrorValid accepts it.
            DBMand.abfrageAusführen("INSERT INTO AllgEinstellungen VALUES(388, '0', 'Firmenlogo andrucken (Nein=0/Ja=1)')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        Try
            ' The primary key is BriefKopfID alone. BriefKopfMandNr and BriefKopfObjNr are plain
            ' columns, so the same pair may appear in several rows.
            DBMand.abfrageAusführen("CREATE TABLE Firmenlogos (BriefKopfID LONG, BriefKopfMandNr LONG, BriefKopfObjNr LONG, " & _
                                    " BriefKopfPfad TEXT(255), BriefKopfDateiname TEXT(255), " & _
                                    " BriefKopfBildFullPfad Text(255), " & _
                                    " BriefKopfBildAlign LONG, " & _
                                    " BriefKopfBildXPosition LONG, BriefKopfBildYPosition LONG, " & _
                                    " CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BriefKopfID));")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' A new progress form is created for this run. Its bar steps by 1, and its Maximum is set
        ' to the number of rows in the batch that follows, here the 2 form-name rows.
        frmProg = New frmProgress
        frmProg.progBar.Step = 1
        frmProg.progBar.Maximum = 2
        frmProg.progBar.Value = 0
        frmProg.lblProgress.Text = "Verarbeite Auswahhilfe-Forms"
        Application.DoEvents()
        frmProg.Show()

        Try
            ' These rows go through AddNewZeile, so they land in the DBAllg database like every
            ' other insert. The form IDs 826 and 828 are the ones later given filter rows and user
            ' defaults.
            AddNewZeile("HVWHelpProjectFormNames", "826, 'hvwAuswahlhilfen', 'frmArtikel', 'C:\DataService\HVWin10\hvwAuswahlhilfen\hvwAuswahlhilfen', 0)")
            AddNewZeile("HVWHelpProjectFormNames", "828, 'hvwAuswahlhilfen', 'frmBestandseinheiten', 'C:\DataService\HVWin10\hvwAuswahlhilfen\hvwAuswahlhilfen', 0)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' Sets the bar to full, because a failed insert skips its PerformStep and would leave the
        ' bar short.
        frmProg.progBar.Value = frmProg.progBar.Maximum
        Application.DoEvents()



        Try
            ' FormID together with FilterID is the key, so each form can list several filters.
            ' IstDefault is a YESNO column, written as -1 for true in the rows below.
            DBAllg.abfrageAusführen("CREATE TABLE AuswahlhilfeFilter " & _
                                    " (FormID LONG, FilterID LONG, FilterTextID LONG, " & _
                                    " IstDefault YESNO, ComboIndex LONG, " & _
                                    "CONSTRAINT PrimaerSchluessel  PRIMARY KEY (FormID, FilterID));")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' 66 is the number of AddNewZeile calls in the next block, one step each.
        frmProg.progBar.Maximum = 66
        frmProg.progBar.Value = 0
        frmProg.lblProgress.Text = "Verarbeite Auswahhilfe-Filter"
        Application.DoEvents()

        Try
            ' Row values are FormID, FilterID, FilterTextID, IstDefault and ComboIndex. For
            ' example, 72,4,21,-1,2 puts filter 4 with text 21 ('Namensteile') at combo position 2
            ' and marks it as form 72's default. Each form here has exactly one row with -1.
            AddNewZeile("AuswahlhilfeFilter", "52,0,1,0,0)")
            AddNewZeile("AuswahlhilfeFilter", "52,1,11,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "52,2,17,0,2)")
            AddNewZeile("AuswahlhilfeFilter", "52,3,20,0,3)")
            AddNewZeile("AuswahlhilfeFilter", "52,4,21,-1,4)")
            AddNewZeile("AuswahlhilfeFilter", "54,0,3,-1,0)")
            AddNewZeile("AuswahlhilfeFilter", "54,1,8,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "54,2,4,0,2)")
            AddNewZeile("AuswahlhilfeFilter", "56,0,3,-1,0)")
            AddNewZeile("AuswahlhilfeFilter", "56,1,12,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "56,2,4,0,2)")
            AddNewZeile("AuswahlhilfeFilter", "60,0,1,0,0)")
            AddNewZeile("AuswahlhilfeFilter", "60,1,11,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "60,2,17,0,2)")
            AddNewZeile("AuswahlhilfeFilter", "60,3,20,0,3)")
            AddNewZeile("AuswahlhilfeFilter", "60,4,21,-1,4)")
            AddNewZeile("AuswahlhilfeFilter", "62,0,4,-1,0)")
            AddNewZeile("AuswahlhilfeFilter", "62,1,12,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "62,2,3,0,2)")
            AddNewZeile("AuswahlhilfeFilter", "64,0,4,-1,0)")
            AddNewZeile("AuswahlhilfeFilter", "66,0,6,-1,0)")
            AddNewZeile("AuswahlhilfeFilter", "66,1,4,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "68,0,6,0,0)")
            AddNewZeile("AuswahlhilfeFilter", "68,1,13,-1,1)")
            AddNewZeile("AuswahlhilfeFilter", "68,2,18,0,2)")
            AddNewZeile("AuswahlhilfeFilter", "70,0,7,-1,0)")
            AddNewZeile("AuswahlhilfeFilter", "70,1,14,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "70,2,3,0,2)")
            AddNewZeile("AuswahlhilfeFilter", "72,0,1,0,0)")
            AddNewZeile("AuswahlhilfeFilter", "72,1,6,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "72,4,21,-1,2)")
            AddNewZeile("AuswahlhilfeFilter", "74,0,1,-1,0)")
            AddNewZeile("AuswahlhilfeFilter", "74,1,11,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "74,2,17,0,2)")
            AddNewZeile("AuswahlhilfeFilter", "76,0,1,0,0)")
            AddNewZeile("AuswahlhilfeFilter", "76,1,11,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "76,2,17,0,2)")
            AddNewZeile("AuswahlhilfeFilter", "76,3,20,0,3)")
            AddNewZeile("AuswahlhilfeFilter", "76,4,21,-1,4)")
            AddNewZeile("AuswahlhilfeFilter", "80,0,8,0,0)")
            AddNewZeile("AuswahlhilfeFilter", "80,1,3,-1,1)")
            AddNewZeile("AuswahlhilfeFilter", "82,0,9,-1,0)")
            AddNewZeile("AuswahlhilfeFilter", "82,1,11,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "82,2,17,0,2)")
            AddNewZeile("AuswahlhilfeFilter", "82,3,20,0,3)")
            AddNewZeile("AuswahlhilfeFilter", "84,0,6,-1,0)")
            AddNewZeile("AuswahlhilfeFilter", "84,1,3,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "86,0,6,-1,0)")
            AddNewZeile("AuswahlhilfeFilter", "86,1,3,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "88,0,1,0,0)")
            AddNewZeile("AuswahlhilfeFilter", "88,1,11,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "88,2,17,0,2)")
            AddNewZeile("AuswahlhilfeFilter", "88,3,20,0,3)")
            AddNewZeile("AuswahlhilfeFilter", "88,4,21,-1,4)")
            AddNewZeile("AuswahlhilfeFilter", "90,0,6,-1,0)")
            AddNewZeile("AuswahlhilfeFilter", "90,1,16,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "90,2,19,0,2)")
            AddNewZeile("AuswahlhilfeFilter", "92,0,10,-1,0)")
            AddNewZeile("AuswahlhilfeFilter", "92,1,15,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "826,0,2,-1,0)")
            AddNewZeile("AuswahlhilfeFilter", "826,1,3,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "828,0,1,0,0)")
            AddNewZeile("AuswahlhilfeFilter", "828,1,11,0,1)")
            AddNewZeile("AuswahlhilfeFilter", "828,2,17,0,2)")
            AddNewZeile("AuswahlhilfeFilter", "828,3,20,0,3)")
            AddNewZeile("AuswahlhilfeFilter", "828,4,21,-1,4)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try
        frmProg.progBar.Value = frmProg.progBar.Maximum
        Application.DoEvents()

        Try
            ' The key FilterTextID is the value that each AuswahlhilfeFilter row gives as its
            ' third field. The label can be up to 255 characters.
            DBAllg.abfrageAusführen("CREATE TABLE AuswahlhilfeFilterTexte " & _
                                    " (FilterTextID LONG, FilterText TEXT(255), " & _
                                    " CONSTRAINT PrimaerSchluessel  PRIMARY KEY (FilterTextID));")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        frmProg.progBar.Maximum = 21
        frmProg.progBar.Value = 0
        frmProg.lblProgress.Text = "Verarbeite Auswahhilfe-Texte"
        Application.DoEvents()

        Try
            ' Row values are FilterTextID and the label. IDs 6 and 20 both carry 'Nummer' but are
            ' separate keys.
            AddNewZeile("AuswahlhilfeFilterTexte", "1, 'Name')")
            AddNewZeile("AuswahlhilfeFilterTexte", "2, 'Artikel-Code')")
            AddNewZeile("AuswahlhilfeFilterTexte", "3, 'Bezeichnung')")
            AddNewZeile("AuswahlhilfeFilterTexte", "4, 'BIC')")
            AddNewZeile("AuswahlhilfeFilterTexte", "5, 'Text')")
            AddNewZeile("AuswahlhilfeFilterTexte", "6, 'Nummer')")
            AddNewZeile("AuswahlhilfeFilterTexte", "7, 'Objekt')")
            AddNewZeile("AuswahlhilfeFilterTexte", "8, 'Kontonummer')")
            AddNewZeile("AuswahlhilfeFilterTexte", "9, 'Anschrift')")
            AddNewZeile("AuswahlhilfeFilterTexte", "10, 'Blocktext')")
            AddNewZeile("AuswahlhilfeFilterTexte", "11, 'Ort')")
            AddNewZeile("AuswahlhilfeFilterTexte", "12, 'BLZ')")
            AddNewZeile("AuswahlhilfeFilterTexte", "13, 'Text1')")
            AddNewZeile("AuswahlhilfeFilterTexte", "14, 'Darlehensnummer')")
            AddNewZeile("AuswahlhilfeFilterTexte", "15, 'ABC-Position')")
            AddNewZeile("AuswahlhilfeFilterTexte", "16, 'Datum')")
            AddNewZeile("AuswahlhilfeFilterTexte", "17, 'PLZ')")
            AddNewZeile("AuswahlhilfeFilterTexte", "18, 'Text2')")
            AddNewZeile("AuswahlhilfeFilterTexte", "19, 'Empfängername')")
            AddNewZeile("AuswahlhilfeFilterTexte", "20, 'Nummer')")
            AddNewZeile("AuswahlhilfeFilterTexte", "21, 'Namensteile')")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try
        frmProg.progBar.Value = frmProg.progBar.Maximum
        Application.DoEvents()


        Try
            ' Keyed by UserNr and FormID, so each user has one default filter per form.
            DBAllg.abfrageAusführen("CREATE TABLE AuswahlhilfeUserEinstellugnen " & _
                                    "(UserNr LONG, FormID LONG, FilterDefaultID LONG, " & _
                                    " CONSTRAINT PrimaerSchluessel  PRIMARY KEY (UserNr, FormID));")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' Again one step per row, for the 21 user-default rows that follow.
        frmProg.progBar.Maximum = 21
        frmProg.progBar.Value = 0
        frmProg.lblProgress.Text = "Verarbeite Auswahhilfe-UserEinstellugnen"
        Application.DoEvents()

        Try
            ' Values are UserNr, FormID and FilterDefaultID, and every row here is for user 0. In
            ' these rows, FilterDefaultID equals the ComboIndex of the form's -1 filter row, not
            ' its FilterID. For example, form 72 gets 2, the ComboIndex of its FilterID 4.
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 52, 4)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 54, 0)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 56, 0)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 60, 4)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 62, 0)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 64, 0)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 66, 0)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 68, 1)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 70, 0)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 72, 2)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 74, 0)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 76, 4)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 80, 1)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 82, 0)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 84, 0)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 86, 0)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 88, 4)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 90, 0)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 92, 0)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 826, 0)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 828, 4)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try
        frmProg.progBar.Value = frmProg.progBar.Maximum
        ' The progress form is closed before Report is finished, so it does not stay open after
        ' update returns.
        frmProg.Close()

        ' If no error was collected, Report gets a success line. The prefix "Update 92:" is added
        ' in either case.
        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update 92:" & Report

        DBMand.schließen()
        DBAllg.schließen()

    End Sub

    ''' <summary>
    ''' Builds "INSERT INTO " &amp; tableName &amp; " VALUES(" &amp; values, so values must supply
    ''' the closing parenthesis. For example, ("AuswahlhilfeFilterTexte", "1, 'Name')") gives INSERT
    ''' INTO AuswahlhilfeFilterTexte VALUES(1, 'Name'). It always writes to DBAllg and steps
    ''' frmProg, so it is called only after the progress form has been created.
    ''' </summary>
    Private Sub AddNewZeile(tableName As String, values As String)
        Try
            DBAllg.abfrageAusführen("INSERT INTO " & tableName & " VALUES(" & values)
            ' The bar steps only after a successful insert. An insert error is caught in this
            ' method, so the caller's batch goes on with the following rows.
            frmProg.progBar.PerformStep()
            Application.DoEvents()

        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try
    End Sub

End Class
