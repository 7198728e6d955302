' A form whose start button normally asks for confirmation and then deletes every row of
' BeWertsDaten in the mandant database. When a debugger is attached, the same button instead runs
' a BIC check. It matches bank connections from BnBankVerbind against the bank master
' AllgBankDaten, both as written and with the trailing 'XXX' removed or added, and collects the
' BICs into sorted lists and texts. Each helper opens its own hvwDBConNET on either
' Info.HvDbPfadMand or Info.HvDbPfadAllg. On load the form hides its menu and toolbar and is
' passed to funktionen.nurLesen when the user has no Wertsicherung access.
Imports hvwZwInfo
Imports hvwDBCon
Imports quariRa
Public Class frmWertsicherungsdatenReset

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        If Debugger.IsAttached Then
            ' Both lookups use the same hard-coded BIC, so the check covers only connections and
            ' master rows for that one code; LIKE without wildcards acts as a plain match.
            Dim daten = GetBankDaten("NABAATWW")
            Dim ezDaten = GetEzDaten("NABAATWW")
            Dim bnBicList As New List(Of String)
            Dim bnBicXXXList As New List(Of String)
            Dim bnBicIstXXXList As New List(Of String)
            Dim bnBicListText = ""
            Dim bnBicXXXListText = "Folgende BICs sind im Bankleitzahlenstamm NICHT mit 'XXX' am Ende enthalten: " & Chr(13) & Chr(10) & Chr(13) & Chr(10)
            Dim bnBicIstXXXListText = "Folgende BICs sind in der BN-BANK NICHT mit 'XXX' am Ende enthalten: " & Chr(13) & Chr(10) & Chr(13) & Chr(10)
            ' Each connection ends in one of four ways: blank BIC (skipped), exact master hit
            ' (skipped), hit only after adjusting the 'XXX' suffix (recorded in one of the two XXX
            ' lists), or no hit at all (bnBicList).
            For Each ezRow As DataRow In ezDaten.Rows
                Dim ezBic = ezRow("EzBIC").ToString
                If Trim(ezBic).Length = 0 Then Continue For
                ' DataTable.Select filters the in-memory master rows, so no further database query
                ' is made here.
                Dim bnRows As DataRow() = daten.Select("BaBIC = '" & ezBic & "'", "")
                If bnRows.Length > 0 Then Continue For
                Dim alternativBic = ""
                If ezBic.ToUpper.EndsWith("XXX") Then
                    ' Example: "AAAABBCCXXX" becomes "AAAABBCC"; if the master holds that
                    ' 8-character form, the connection's BIC goes to bnBicIstXXXList.
                    alternativBic = ezBic.Substring(0, ezBic.Length - 3)
                    bnRows = daten.Select("BaBIC = '" & alternativBic & "'", "")
                    If bnRows.Length > 0 Then
                        If Not bnBicIstXXXList.Contains(ezBic) Then bnBicIstXXXList.Add(ezBic)
                        Continue For
                    End If
                Else
                    ' The reverse case: "AAAABBCC" is tried as "AAAABBCCXXX" and, on a hit, goes
                    ' to bnBicXXXList.
                    alternativBic = ezBic & "XXX"
                    bnRows = daten.Select("BaBIC = '" & alternativBic & "'", "")
                    If bnRows.Length > 0 Then
                        If Not bnBicXXXList.Contains(ezBic) Then bnBicXXXList.Add(ezBic)
                        Continue For
                    End If
                End If

                ' Only connections whose BN number is the unit's current holder get a detail block
                ' with object, BE, BN, BIC and BLZ. The BIC itself is listed whether or not this
                ' holds.
                If IstAktuellerBestandnehmer(ezRow) Then
                    Dim bnRowAllg = "OBJ / BE / BN : "
                    bnRowAllg += ezRow("EzObjNr").ToString & " / " & ezRow("EzBeNr").ToString & " / " & ezRow("EzBnNr").ToString & _
                                 Chr(13) & Chr(10) & _
                                 "BIC: " & ezBic & " /  BLZ: " & ezRow("EzBankltz")
                    bnBicListText &= bnRowAllg & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                End If
                ' Many connections can share a BIC, so Contains keeps each BIC once in the list.
                If Not bnBicList.Contains(ezBic) Then bnBicList.Add(ezBic)
            Next
            ' Sorting before the texts are built makes every listing alphabetical.
            bnBicList.Sort()
            bnBicXXXList.Sort()
            bnBicIstXXXList.Sort()
            Dim bnBicNichtVorhandenListText = "Folgende BICs sind im Bankleitzahlenstamm NICHT enthalten: " & Chr(13) & Chr(10) & Chr(13) & Chr(10)
            For Each bnBic In bnBicList
                bnBicNichtVorhandenListText &= bnBic & Chr(13) & Chr(10)
            Next
            For Each bnBic In bnBicXXXList
                bnBicIstXXXListText &= bnBic & Chr(13) & Chr(10)
            Next
            For Each bnBic In bnBicIstXXXList
                bnBicXXXListText &= bnBic & Chr(13) & Chr(10)
            Next
        Else
            ' Answering No leaves before any database connection is opened.
            Dim outp = MsgBox("Sind Sie sicher, dass Sie die Einstellungen zurücksetzen wollen?", MsgBoxStyle.YesNo, "Bestätigen")
            If outp = MsgBoxResult.No Then Exit Sub
            Using dbCon As New hvwDBConNET
                dbCon.pfad = Info.HvDbPfadMand

                ' The statement has no WHERE clause, so the whole table in the mandant database is
                ' emptied.
                dbCon.abfrageAusführen("DELETE * FROM BeWertsDaten")
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Reads the unit for the connection's object and BE number and returns True only if its
    ''' BeAktuellBnNr equals the connection's EzBnNr. A missing unit returns False, and so does an
    ''' error, which is also shown in a message box.
    ''' </summary>
    Private Function IstAktuellerBestandnehmer(ezRow As DataRow) As Boolean
        Try
            Using dbCon As New hvwDBConNET
                dbCon.pfad = Info.HvDbPfadMand
                Dim dt As DataTable
                dt = dbCon.abfrageAusführen("SELECT BeObjNr, BeBeNr, BeAktuellBnNr  FROM BestandseinheitsDaten " & _
                                            " WHERE BeObjNr = " & ezRow("EzObjNr") & " AND " & _
                                            "BeBeNr = " & ezRow("EzBeNr"))
                If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                    Return False
                Else
                    Return dt.Rows(0)("BeAktuellBnNr") = ezRow("EzBnNr")
                End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' An empty bic returns every connection with a non-blank BIC. Otherwise single quotes in bic
    ''' are doubled before it goes into the LIKE clause. Rows come ordered by object, BE and BN
    ''' number.
    ''' </summary>
    Private Function GetEzDaten(Optional bic As String = "") As DataTable
        Using dbCon As New hvwDBConNET
            dbCon.pfad = Info.HvDbPfadMand
            If bic.Length = 0 Then
                Return dbCon.abfrageAusführen("SELECT * FROM BnBankVerbind WHERE EzBIC IS NOT NULL AND EzBIC <> '' ORDER BY EzObjNr, EzBeNr, EzBnNr; ")
            Else
                Return dbCon.abfrageAusführen("SELECT * FROM BnBankVerbind WHERE EzBIC LIKE '" & bic.Replace("'", "''") & "' ORDER BY EzObjNr, EzBeNr, EzBnNr; ")
            End If
        End Using
    End Function

    ''' <summary>
    ''' Reads from the general database (HvDbPfadAllg), not the mandant one, because the bank master
    ''' lives there.
    ''' </summary>
    Private Function GetBankDaten(Optional bic As String = "") As DataTable
        Using dbCon As New hvwDBConNET
            dbCon.pfad = Info.HvDbPfadAllg
            If bic.Length = 0 Then
                Return dbCon.abfrageAusführen("SELECT * FROM AllgBankDaten WHERE BaBIC IS NOT NULL AND BaBIC <> '' ORDER BY BaBIC; ")
            Else
                Return dbCon.abfrageAusführen("SELECT * FROM AllgBankDaten WHERE BaBIC LIKE '" & bic.Replace("'", "''") & "'; ")
            End If
        End Using

    End Function

    Private Sub frmWertsicherungsdatenReset_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MenuBar.Visible = False
        ToolBar.Visible = False
        ' Only the KeinZugriff level triggers the nurLesen call; every other level leaves the form
        ' as loaded.
        If Info.Zugriffsrecht.Wertsicherung = Zugriffsrechte.Berechtigung.KeinZugriff Then
            funktionen.nurLesen(Me)
        End If
    End Sub
End Class
