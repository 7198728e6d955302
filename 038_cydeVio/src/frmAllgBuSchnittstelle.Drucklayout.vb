' Handles the Designer button of the booking interface form. It checks the target file name,
' writes the file name and the detail checkbox back to the application settings, and then runs
' either the import or the export processing. It then opens the List & Label designer on the
' matching report template, passing client data and filter values as report variables. The
' processing results in ÜbergabeTabelle, plus ÜbergabeTabelleDetail for export, are bound as
' report data. Exceptions go to the form's standard error routine, and a helper rewraps text line
' by line.
Imports combit.ListLabel24
Imports JetOleDb
Imports quariRa
Imports hvwDBCon
Imports System.Windows.Forms


Partial Public Class frmAllgBuSchnittstelle

    Inherits quariRa.hvwStandardForm

#Region "Designer Generated Code"
    Private Sub Designer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Designer.Click

        Try

            WorktabelleÖffnen()

            ' The six journal totals for debit (S) and credit (H) are cleared before any
            ' processing starts.
            JournalSummeBruttoS = Nothing
            JournalSummeNettoS = Nothing
            JournalSummeUstS = Nothing

            JournalSummeBruttoH = Nothing
            JournalSummeNettoH = Nothing
            JournalSummeUstH = Nothing

            Dim Zeile As DataRow
            ' An empty file name stops the handler before any setting is written.
            If inpFileName.Text = "" Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Dateiname angegeben.", ToolTipIcon.Error)
                inpFileName.Focus()
                Exit Sub
            End If

            ' The directory of the file name is checked only for SAP export.
            If Info.SAPExport = True Then
                ' Reversing the name, cutting through the first backslash and reversing back keeps
                ' everything before the last backslash, so "C:\Export\buch.txt" becomes
                ' "C:\Export". If there is no backslash, InStr returns 0, Mid starts at 1, and the
                ' whole text is tested as a directory.
                Dim pfad As String = StrReverse(inpFileName.Text)
                pfad = Mid(pfad, InStr(pfad, "\") + 1)
                pfad = StrReverse(pfad)
                If System.IO.Directory.Exists(pfad) = False Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Bitte geben Sie einen anderen Pfad ein. Aktueller Pfad nicht vorhanden.", ToolTipIcon.Error)
                    inpFileName.Focus()
                    Exit Sub
                End If
            End If

            'Einstellungen in Anwendungseinstellungen übernehmen

            With Me.AeData

                ' Select must find a row with AllgEinstNr 202. Otherwise indexing (0) throws and
                ' the outer Catch reports the error.
                Zeile = .Select("AllgEinstNr = 202")(0)
                With Zeile
                    .Item("AllgEinstWert") = Me.inpFileName.Text
                End With

                ' EndCurrentEdit commits the pending edit on the bound row before the settings
                ' connection writes it back. This is done after each of the two settings.
                Me.BindingContext(AeData).EndCurrentEdit()
                Me._settingsConnection.update()

                ' Setting 203 stores the detail checkbox state as a Boolean in the value column.
                Zeile = .Select("AllgEinstNr = 203")(0)
                With Zeile
                    .Item("AllgEinstWert") = Me.chkDetail.Checked
                End With

                Me.BindingContext(AeData).EndCurrentEdit()
                Me._settingsConnection.update()

            End With

            If SchnittstArt = ESchnittstArt.Import Then
                ' With chckVorAbListe checked, the import path ends after saving the settings,
                ' with no processing and no report.
                If Me.chckVorAbListe.Checked Then
                    Exit Sub
                End If

                ImportVerarbeitung()

                ' An import that yields no rows shows an info balloon and opens no designer.
                If ÜbergabeTabelle.Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                    Exit Sub
                End If


                Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))

                ' The client header values come from the first row of MaData only, and the same
                ' block is repeated in the export branch.
                Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
                Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
                Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
                Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))

                Dim s As String = ""

                ' The nation gets a hyphen only when it is present. "DE", "12345" and
                ' "Musterstadt" give "DE-12345 Musterstadt", while a null or empty nation gives
                ' "12345 Musterstadt".
                If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                    s = ""
                Else
                    s = MaData.Rows(0)("MandNation") & "-"
                End If

                Info.ListLabel.Variables.Add("MandantZusatzAnschrift", s & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))

                Application.DoEvents()

                Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")

                Application.DoEvents()

                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BuJournal Import.lst"
                Application.DoEvents()
                Info.ListLabel.AutoProjectType = CType(32770, LlProject)
                Application.DoEvents()
                ' An ObjectDisposedException from Design is swallowed here, so it never reaches
                ' the outer handler; other exceptions still do.
                Try
                    Info.ListLabel.Design()
                Catch wo As System.ObjectDisposedException

                End Try
            Else

                If optFormat3.Checked Then

                Else
                    ' EchtDurchführen is True only while ExportVerarbeitung runs.
                    EchtDurchführen = True
                    ExportVerarbeitung()
                    EchtDurchführen = False
                    Info.ListLabel.Variables.Add("SAPExport", Info.SAPExport)

                    Info.ListLabel.Variables.Add("vonObj", inpVonObjNr.Text)
                    Info.ListLabel.Variables.Add("bisObj", inpBisObjNr.Text)

                    Info.ListLabel.Variables.Add("vonKonto", FromAccountNrField.Text)

                    Info.ListLabel.Variables.Add("bisKonto", InputToAccountNr.Text)

                    Info.ListLabel.Variables.Add("vonDatum", inpVonDatum.Text)
                    Info.ListLabel.Variables.Add("bisDatum", inpBisDatum.Text)

                    Info.ListLabel.Variables.Add("vonBeleg", inpVonBelegNr.Text)
                    Info.ListLabel.Variables.Add("bisBeleg", inpBisBelegNr.Text)

                    Info.ListLabel.Variables.Add("AnzahlBuchungen", lblAnzBuSätze)

                    Info.ListLabel.Variables.Add("ExportNr", iMaxBuAusgabeNr - 1)

                    Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
                    Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
                    Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
                    Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))

                    Dim s As String = ""

                    If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                        s = ""
                    Else
                        s = MaData.Rows(0)("MandNation") & "-"
                    End If

                    Info.ListLabel.Variables.Add("MandantZusatzAnschrift", s & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))

                    ' Both tables go into one new DataSet, so the template reaches the master and
                    ' detail data through a single data source.
                    Dim ds As New DataSet

                    ds.Tables.Add(ÜbergabeTabelle)

                    ds.Tables.Add(ÜbergabeTabelleDetail)

                    Info.ListLabel.DataSource = ds

                    Application.DoEvents()

                    Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Exportprotokoll.lst"
                    Application.DoEvents()
                    Info.ListLabel.AutoProjectType = CType(32770, LlProject)
                    Application.DoEvents()
                    Try

                        Info.ListLabel.Design()
                    Catch wo As System.ObjectDisposedException

                    End Try

                    ' After the designer closes, the label shows iMaxBuAusgabeNr, while the report
                    ' variable ExportNr received that value minus one.
                    Me.lblExportNr.Text = iMaxBuAusgabeNr
                    Me.lblAnzBuSätze = iMaxBuAusgabeNr

                End If

            End If

        Catch ex As Exception
            ' ProgrammName names the source of the error for the standard error routine.
            err.ProgrammName = "frmAllgBuSchnittstelle, in Designer"
            err.VbStandardFehler(ex)
        End Try

    End Sub
#End Region
#Region "Texte bilden"
    ''' <summary>
    ''' Splits the text at each CR/LF pair, passes every piece to LineWrap with nMaxLen (72 by
    ''' default) and joins the results with CR/LF again. For example, "ab" &amp; vbCrLf &amp; "cd"
    ''' yields LineWrap("ab") &amp; vbCrLf &amp; LineWrap("cd").
    ''' </summary>
    Function TextWrap(ByVal sText As String, Optional ByVal nMaxLen As Long = 72) As String
        Dim sResult As String
        Dim nPos1 As Integer
        Dim nPos2 As Long
        Dim sLine As String


        nPos1 = 1
        Do
            ' InStr returns 0 when no further CR/LF follows nPos1, which ends the loop, and nPos1
            ' then points just past the last separator.
            nPos2 = InStr(nPos1, sText, vbCrLf)
            If nPos2 > 0 Then
                sLine = Mid(sText, nPos1, nPos2 - nPos1)
                sResult = sResult & LineWrap(sLine, nMaxLen) & vbCrLf
                nPos1 = nPos2 + Len(vbCrLf)
            End If
        Loop While nPos2 <> 0

        ' The text after the last CR/LF is wrapped with no trailing separator. If the text ends
        ' with CR/LF, nPos1 exceeds the length and nothing is added. An empty text leaves sResult
        ' unassigned, so Nothing is returned.
        If nPos1 <= Len(sText) Then
            sResult = sResult & LineWrap(Mid(sText, nPos1), nMaxLen)
        End If

        TextWrap = sResult
    End Function
#End Region
End Class
