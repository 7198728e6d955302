' Works out where the application's general, mandant and document databases, temp folder, help
' file and print templates live, and writes those paths into the shared Info object and the
' HvAllgDrivePathName and HvMandDrivePathName fields. On a first call the folder comes from the
' registry, the current directory or the startup path. Later calls reuse the folder of the general
' database path already stored. A registry DatabaseType of "1" selects names without extension and
' skips every file check. It also fills the tab context menu with a command that closes all tabs.
Imports hvwAllgError
Imports hvwZwInfo
Imports System.IO

Partial Public Class frmHauptbild
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Receives the location name and the exception in the error handler of
    ''' anmeldEinstellungen_Prüfen.
    ''' </summary>
    Public WithEvents AllgError As hvwAllgError.hvwAllgError


#Region "Anmeld-Einstellungen prüfen"

    ''' <summary>
    ''' Returns True once the paths are set, and False when hv00.mdb is missing or an exception is
    ''' caught. MandNr picks the mandant file through Format "00": 3 gives hv03.mdb and 12 gives
    ''' hv12.mdb. In DatabaseType "1" mode MandNr is ignored and hv01 is always used.
    ''' </summary>
    Private Function anmeldEinstellungen_Prüfen(MandNr As Integer) As Boolean

        Try


            Dim pfad As String

            ' InfoPfad is only set in the .mdb branches, so after a DatabaseType "1" start every
            ' call still takes this first branch.
            If Info.InfoPfad = Nothing Then
                'ermittelt den Pfad der Datenbank aus der Registry an, beide Datenbanken müssen im selben Verzeichnis liegen
                Dim RegSubKey As String = "HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDATPath"


                pfad = regReader.RegRead(RegSubKey)

                'DBMS Auswahl testen.. wenn SQL -> pfad retour geben und programmfortsetzen
                Dim RegSubKeyDBMS As String = "HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\DatabaseType"
                ' Returns at once without checking that anything exists. The temp path here is the
                ' bare folder, with no TEMP subfolder and no trailing backslash.
                If (regReader.RegRead(RegSubKeyDBMS) = "1") Then
                    Info.HvDbPfadAllg = pfad & "\" & "hv00"
                    HvAllgDrivePathName = Info.HvDbPfadAllg

                    Info.HvDbPfadMand = pfad & "\" & "hv01"
                    HvMandDrivePathName = Info.HvDbPfadMand

                    Info.HvDbPfadDoc = pfad & "\" & "hvwdok"
                    Info.HvDbPfadTemp = pfad

                    'TemplatePath (Pfad zu Vorlagen (Ordner HVWDatTemplate)
                    Info.HvDbPfadTemplate = regReader.RegRead("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\PrintTemplates")
                    Return True
                End If

                'Prüft und gibt den Pfad zur Datenbank zurück... nur bei einem lokalen Installation oder einem Netzwerklaufwerk anwendbar
                If Not Environment.CurrentDirectory.Contains("hvwAnmeld") Then
                    ' Outside an hvwAnmeld directory, the current directory replaces the registry
                    ' path unless it contains HVWPROG, compared case-insensitively.
                    If Not pfad = Environment.CurrentDirectory And Not (Environment.CurrentDirectory.ToUpper.Contains("HVWPROG")) Then
                        pfad = Environment.CurrentDirectory
                    End If
                End If

                If pfad = Nothing Then
                    ' Cuts the last 7 characters off the startup path and appends HVWDAT, so
                    ' "C:\hv\HVWPROG" becomes "C:\hv\HVWDAT". A startup path shorter than 7
                    ' characters makes Substring throw, and the catch then returns False.
                    pfad = System.Windows.Forms.Application.StartupPath.Substring(0, (System.Windows.Forms.Application.StartupPath.Length - 7)) & "HVWDAT"
                End If

                ' hv00.mdb is the only file whose existence is checked; the mandant and document
                ' files are not tested.
                Dim hv00Pfad As String = pfad & "\" & "hv00.mdb"

                'Testen ob die Datei überhaupt vorhanden ist.. Falls nicht Fehlermeldung!
                If System.IO.File.Exists(hv00Pfad) Then
                    Info.HvDbPfadAllg = pfad & "\" & "hv00.mdb"
                    HvAllgDrivePathName = Info.HvDbPfadAllg
                    Info.HvDbPfadMand = pfad & "\" & "hv" & Format(MandNr, "00") & ".mdb"
                    HvMandDrivePathName = Info.HvDbPfadMand
                    Info.HvDbPfadDoc = pfad & "\" & "hvwdok.mdb"
                    ' In .mdb mode the temp path ends with a backslash, unlike the SQL form.
                    Info.HvDbPfadTemp = pfad & "\TEMP\"

                    Info.InfoPfad = pfad & "\" & "HvwHelpfile.chm"


                    'TemplatePath (Pfad zu Vorlagen (Ordner HVWDatTemplate)
                    Info.HvDbPfadTemplate = regReader.RegRead("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\PrintTemplates")

                Else
                    MsgBox("Es befindet sich keine Datenbankdatei mit dem Namen """ & "hv00.mdb" & """ im Pfad " & pfad & vbCrLf & _
                           "Diese Datei ist zum Starten des Programms notwendig. Stellen Sie sicher, dass die Datei in diesem Verzeichnis vorhanden ist und starten Sie die Anwendung neu!", MsgBoxStyle.Critical, "Keine Datenbank gefunden")
                    Return False
                End If

            Else
                ' GetDirectoryName also works on the extension-less SQL name: "X:\data\hv00"
                ' yields "X:\data".
                pfad = Path.GetDirectoryName(Info.HvDbPfadAllg)
                'Testen in welchem Modus man der hvw starten soll:
                If (regReader.RegRead("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\DatabaseType") = "1") Then
                    Info.HvDbPfadAllg = pfad & "\" & "hv00"
                    HvAllgDrivePathName = Info.HvDbPfadAllg

                    Info.HvDbPfadMand = pfad & "\" & "hv01"
                    HvMandDrivePathName = Info.HvDbPfadMand

                    Info.HvDbPfadDoc = pfad & "\" & "hvwdok"
                    Info.HvDbPfadTemp = pfad

                    'TemplatePath (Pfad zu Vorlagen (Ordner HVWDatTemplate)
                    Info.HvDbPfadTemplate = regReader.RegRead("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\PrintTemplates")
                    Return True
                Else

                    ' Repeats the first-call .mdb logic, but on the reused folder.
                    Dim hv00Pfad As String = pfad & "\" & "hv00.mdb"


                    'Testen ob die Datei überhaupt vorhanden ist.. Falls nicht Fehlermeldung!
                    If System.IO.File.Exists(hv00Pfad) Then
                        Info.HvDbPfadAllg = pfad & "\" & "hv00.mdb"
                        HvAllgDrivePathName = Info.HvDbPfadAllg
                        Info.HvDbPfadMand = pfad & "\" & "hv" & Format(MandNr, "00") & ".mdb"
                        HvMandDrivePathName = Info.HvDbPfadMand
                        Info.HvDbPfadDoc = pfad & "\" & "hvwdok.mdb"
                        Info.HvDbPfadTemp = pfad & "\TEMP\"

                        Info.InfoPfad = pfad & "\" & "HvwHelpfile.chm"


                        'TemplatePath (Pfad zu Vorlagen (Ordner HVWDatTemplate)
                        Info.HvDbPfadTemplate = regReader.RegRead("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\PrintTemplates")

                    Else
                        MsgBox("Es befindet sich keine Datenbankdatei mit dem Namen """ & "hv00.mdb" & """ im Pfad " & pfad & vbCrLf & _
                               "Diese Datei ist zum Starten des Programms notwendig. Stellen Sie sicher, dass die Datei in diesem Verzeichnis vorhanden ist und starten Sie die Anwendung neu!", MsgBoxStyle.Critical, "Keine Datenbank gefunden")
                        Return False

                    End If
                End If

            End If
            Return True

        Catch ex As Exception
            ' Names the failing location for the error report before the method signals failure.
            AllgError.ProgrammName = "hvwHauptbild, in anmeldEinstellungen_Prüfen"
            AllgError.VbStandardFehler(ex)
            Return False
        End Try
    End Function

#End Region


#Region "Kontextmenü füllen"
    Private Sub contextMnuFüllen()
        ' Each call adds another "Alle schließen" entry, so this should run only once.
        contextMnu.Items.Add("Alle schließen", Nothing, AddressOf contextMnu_Click_Alle)
    End Sub

    Private Sub contextMnu_Click_Alle()

        tabForms.TabPages.Clear()

        ' Clear always leaves zero pages, so the tab control is hidden and the background shown
        ' again.
        If tabForms.TabPages.Count = 0 Then
            tabForms.Visible = False
            background.Visible = True
        End If

    End Sub
#End Region

End Class
