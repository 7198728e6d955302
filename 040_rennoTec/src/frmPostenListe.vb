' Builds a flat list of posting positions from the user's selection and hands it to List & Label,
' either opening the report designer or printing through a print dialog. Both buttons lead to
' Drucken, which fetches PoData from objAuswahl and fills ÜbergabeTabelle through BuildTabelle and
' TabelleFüllen. It then calls DesignDruck or VorschauDruck, and both bind ÜbergabeTabelle under
' the name "Tabelle". PoData must be loaded before BuildTabelle runs, because TabelleFüllen reads
' it.
Imports hvwAllgError.err
Imports JetOleDb
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports combit.ListLabel24

Public Class frmPostenListe

   ''' <summary>
   ''' Recreated on every print run. Its columns are added without a type, so every value is stored
   ''' as a String.
   ''' </summary>
   Dim ÜbergabeTabelle As DataTable
   ''' <summary>
   ''' Source rows from the selection. Drucken reassigns it on each run before the hand-over table
   ''' is built.
   ''' </summary>
   Dim PoData As DataTable
   ''' <summary>
   ''' Gets an empty copy of the hand-over table's columns at the end of TabelleFüllen.
   ''' </summary>
   Dim PDFÜbergabeTabelle As DataTable

   Private Sub frmPostenListe_Load(sender As Object, e As EventArgs) Handles MyBase.Load

      Try
         'interne Toolbar ausblenden
         MenuBar.Visible = False
         ToolBar.Visible = False

         'Objekt für Auswahl initialisieren
         objAuswahl.init(Info)

         ' The designer button is offered only when UserNr is 0.
         If Info.UserNr = 0 Then
            Designer.Visible = True
         Else
            Designer.Visible = False
         End If

      Catch ex As Exception
         err.ProgrammName = "frmPostenListe, in FormLoad"
         err.VbStandardFehler(ex)
      End Try

   End Sub

   ''' <summary>
   ''' Creating a new table on each call keeps rows from an earlier run from piling up in the
   ''' binding.
   ''' </summary>
   Private Sub BuildTabelle()

      ÜbergabeTabelle = New DataTable("Tabelle")
      With ÜbergabeTabelle.Columns
         .Add("PoNr")
         .Add("Bezeichnung")
         .Add("MwSt")
         .Add("VarKz")
         .Add("ÜbKonto00")
         .Add("ÜbKonto10")
         .Add("ÜbKonto20")
         .Add("ÜbLeerKo00")
         .Add("ÜbLeerKo10")
         .Add("ÜbLeerKo20")
      End With
      TabelleFüllen()

   End Sub

   Private Sub TabelleFüllen()

      Dim NeueZeile As DataRow
      Dim Mwst As String

      Try

         ' The bar's maximum is the number of source rows. VorschauDruck later steps the same bar
         ' further.
         progBar.Value = 0
         progBar.Maximum = PoData.Rows.Count

         Mwst = ""
         For Each row As DataRow In PoData.Rows
            lblProgress.Text = "Verarbeite Daten... PoNr " & row("PoNr")
            progBar.PerformStep()
            ' DoEvents lets the label and bar repaint during the loop. It also lets other clicks
            ' run, which is why Drucken guards against reentry.
            Application.DoEvents()
            Mwst = ""
            ' Rates 0, 10 and 20 are copied as they are, 98 becomes "0,20" and 99 becomes
            ' "0,10,20". Any other value becomes "0", so a rate of 15 ends up as "0".
            Select Case row("PoMwstProz")
               Case 0, 10, 20
                  Mwst = row("PoMwstProz")
               Case 98
                  Mwst = "0,20"
               Case 99
                  Mwst = "0,10,20"
               Case Else
                  Mwst = "0"
            End Select

            NeueZeile = ÜbergabeTabelle.NewRow()
            With NeueZeile
               .Item("PoNr") = row("PoNr")
               .Item("Bezeichnung") = row("PoKurzBezeich")
               .Item("MwSt") = Mwst
               .Item("VarKz") = row("PoVarKz")
               .Item("ÜbKonto00") = row("PoÜbEmpfKonto00")
               .Item("ÜbKonto10") = row("PoÜbEmpfKonto10")
               .Item("ÜbKonto20") = row("PoÜbEmpfKonto20")
               .Item("ÜbLeerKo00") = row("PoÜbLeerstKonto00")
               .Item("ÜbLeerKo10") = row("PoÜbLeerstKonto10")
               .Item("ÜbLeerKo20") = row("PoÜbLeerstKonto20")
            End With
            ÜbergabeTabelle.Rows.Add(NeueZeile)

         Next

         'PDF - Tabelle
         PDFÜbergabeTabelle = New DataTable()
         PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
         PDFÜbergabeTabelle = ÜbergabeTabelle.Clone()

      Catch ex As Exception

         err.ProgrammName = "frmPostenListe, in TabelleFüllen"
         err.VbStandardFehler(ex)

      End Try

   End Sub

   Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click

      ' A printout stops when ClientUpdateIstAlt reports True for the versions and this template
      ' path. The designer path skips this check.
      If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\PostenListe.lst", False) Then Exit Sub
      Drucken(False)

   End Sub

   Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click

      Drucken(True)

   End Sub

   Private Sub Drucken(bInDesignView As Boolean)

      ' inDruckVerarbeitung stops a second run while one is in progress. The Finally block clears
      ' it, including after the early Exit Sub returns.
      If inDruckVerarbeitung Then Exit Sub

      Try
         inDruckVerarbeitung = True
         ' A Nothing result is treated as "nothing selected".
         PoData = objAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
         If PoData Is Nothing Then
            Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
            Exit Sub
         End If

         BuildTabelle()
         ' A table with zero rows is reported the same way as a missing one.
         If ÜbergabeTabelle.Rows.Count = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
            Exit Sub
         End If

         If bInDesignView Then
            DesignDruck()
         Else
            VorschauDruck()
         End If

      Catch ex As ObjectDisposedException
         ' Closing the designer raises it; ignore it
      Catch ex As Exception
         err.ProgrammName = "frmPostenListe, in Drucken"
         err.VbStandardFehler(ex)
      Finally
         inDruckVerarbeitung = False
      End Try

   End Sub

   ''' <summary>
   ''' Data is bound before the project file is set. FileAlsoNew lets the designer open even if
   ''' PostenListe.lst does not exist yet.
   ''' </summary>
   Private Sub DesignDruck()

      'Kontrolle an Windows zurückgeben
      Application.DoEvents()

      'Datenquelle binden
      Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")

      'Kontrolle an Windows zurückgeben
      Application.DoEvents()

      'Ausgabe ListLabel Objekt Eigenschaften
      Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\PostenListe.lst"

      'Kontrolle an Windows zurückgeben
      Application.DoEvents()

      'Ausgabe ListLabel Objekt Eigenschaften
      Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew

      'Kontrolle an Windows zurückgeben
      Application.DoEvents()

      'Ausgabe ListLabel im Designmodus starten (Vorlage bearbeiten)
      Info.ListLabel.Design()

   End Sub

   ''' <summary>
   ''' Only ListLabelException is caught here. Other exceptions go up to the handler in Drucken,
   ''' which clears the reentry flag.
   ''' </summary>
   Private Sub VorschauDruck()

      Try

         Application.DoEvents()        'Kontrolle an Windows zurückgeben
         lblProgress.Text = "Übergabe Datensätze an Druckmodul..."
         Application.DoEvents()        ' Kontrolle an Windows zurückgeben

         Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")

         progBar.PerformStep()
         Application.DoEvents()        'Kontrolle an Windows zurückgeben
         lblProgress.Text = "Druckvorlage laden..."
         Application.DoEvents()        'Kontrolle an Windows zurückgeben

         Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\PostenListe.lst"

         progBar.PerformStep()

         Application.DoEvents()     'Kontrolle an Windows zurückgeben

         'Druck in Dokumentenverwaltung vorbereiten
         '#################################################
         Try
            ' The first dialog instance only produces a direct PDF for document management. Its
            ' own Try keeps a failure there from stopping the printout below.
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.intArt = 6
            hvwPrinter.DruckÜbergabeText = "Postenliste"
            ' The evaluation date is the first of the current month with an unpadded month. For
            ' month 3 of year Y it gives "01.3.Y".
            hvwPrinter.AuswertAbDatum = "01." & Now.Month & "." & Now.Year
            hvwPrinter.bInDokuSpeichern = funktionen.SaveToDokuVerw(Info)
            hvwPrinter.DirectPDF("", False)
         Catch ex As Exception
            err.ProgrammName = "frmPostenListe, in DruckStarten_Click Aufruf DirectPDF"
            err.VbStandardFehler(ex)
         Finally
            ' The Finally block disposes the instance even if init or DirectPDF fails. The field
            ' is then reassigned at the second dialog.
            If hvwPrinter IsNot Nothing Then hvwPrinter.Dispose()
         End Try

         '#################################################

         Info.ListLabel.AutoShowSelectFile = False
         Application.DoEvents()        ' Kontrolle an Windows zurückgeben

         Info.ListLabel.AutoDestination = LlPrintMode.Normal

         lblProgress.Text = "Druckerauswahl..."

         Info.ListLabel.AutoShowPrintOptions = False

         progBar.PerformStep()
         Application.DoEvents()        ' Kontrolle an Windows zurückgeben

         lblProgress.Text = "Starte Druckvorgang..."
         ' A fresh dialog instance is needed because the one used for the PDF was disposed above.
         hvwPrinter = New quariRa.hvwPrintDialog
         hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
         hvwPrinter.ShowDialog()
         hvwPrinter.Dispose()

         progBar.PerformStep()

         lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"


      Catch LLex As ListLabelException
         lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
         err.ProgrammName = "frmPostenListe, in Druck_Starten"
         err.VbStandardFehler(LLex)
      End Try

   End Sub

End Class
