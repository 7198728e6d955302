' Brings the general and mandate databases to version 67. It adds permission rows, an EventLog
' column, an email log table and rolling-post columns, and frees post numbers 990 to 999 for ten
' fixed "Rollung" posts. Posts already in that range are moved just above the highest post number
' below it, except ones already named "Rollung". Every mandate table that refers to a post number
' is rewritten along with them. The renumbering must finish before the ten posts are inserted,
' because those posts take exactly these numbers. Accepted errors collect in Report, and the list
' of moved numbers is shown in a message box at the end.
Imports hvwZwInfo

Public Class Update67
    Inherits Update
    ''' <summary>
    ''' PoData holds the posts in 990–999 that may be moved, and SuchePoNrData holds all other
    ''' posts. Both are sorted by descending PoNr, so row 0 of SuchePoNrData is the highest number
    ''' below the range.
    ''' </summary>
    Private PoData, SuchePoNrData As DataTable
    ''' <summary>
    ''' A second connection used only for the two reads below, pointed at the same mandate database
    ''' path as DBMand.
    ''' </summary>
    Private PoCon As New hvwDBCon.hvwDBConNET


    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        version = 67
    End Sub

    Public Overrides Sub update()
        version = 67

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        ' All five inserts share one Try, so the first failing insert (for instance a duplicate)
        ' skips the ones after it.
        Try
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Sub-Bestandnehmer', 'be/bn', '" & "Vollzugriff" & "', 104)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'BMD-Export', 'objekt', '" & "Vollzugriff" & "', 105)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Adressen synchronisieren', 'system', '" & "Vollzugriff" & "', 106)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Terminverwaltung', 'system', '" & "Vollzugriff" & "', 108)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Dokumentenverwaltung', 'system', '" & "Vollzugriff" & "', 109)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            ' The column is added first so the backfill below can set 0 on existing rows instead
            ' of leaving NULL.
            DBMand.abfrageAusführen("ALTER TABLE EventLog ADD COLUMN EventMandNr LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try
        Try
            DBMand.abfrageAusführen("UPDATE EventLog SET EventMandNr = 0 WHERE EventMandNr IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            ' The key combines address, send date and file name, so the same file can be logged
            ' for one address at different send times.
            DBMand.abfrageAusführen("CREATE TABLE EmailProtokoll (" _
                                 & "EmProAdrNr LONG, " _
                                 & " EmProObjNr LONG, " _
                                 & "EmProBeNr LONG, " _
                                 & "EmProBnNr LONG, " _
                                 & " EmProBnName TEXT(80), " _
                                 & "EmProMail TEXT (100), " _
                                 & "EmProSendeDatum DATE, " _
                                 & "EmProDateiName Text(255), " _
                                 & " CONSTRAINT PrimaerSchluessel " _
                                 & " PRIMARY KEY (EmProAdrNr, EmProSendeDatum, EmProDateiName))"
                          )
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        PoCon.pfad = DBMand.pfad
        ' The loop reads Rows(0) of this table. At least one post outside 990–999 must therefore
        ' exist whenever PoData has rows.
        SuchePoNrData = PoCon.abfrageAusführen("SELECT * FROM AllgPostenDaten WHERE PoNr NOT BETWEEN 990 AND 999 ORDER BY PoNr DESC")
        PoData = PoCon.abfrageAusführen("SELECT * FROM AllgPostenDaten WHERE PoNr BETWEEN 990 AND 999 ORDER BY PoNr DESC")
        Dim InfoText As String = String.Empty


        ' New numbers are computed as highest + i + 1, where i is the row index, so a skipped
        ' "Rollung" row still uses up a number. Example: the highest other post is 150 and the
        ' rows are 999 "Rollung", 995 and 991. Post 995 becomes 152, 991 becomes 153, and 151
        ' stays unused.
        For i As Integer = 0 To PoData.Rows.Count - 1
            If PoData.Rows(i)("PoBezeichnung").ToString = "Rollung" Then Continue For
            Dim OldPoNr As Integer = CInt(PoData.Rows(i)("PoNr"))
            Dim NewPoNr As Integer = CInt(SuchePoNrData.Rows(0)("PoNr")) + i + 1
            ' A number of 990 or more would land in the range being freed. The loop stops at the
            ' first such row, so that row and all later rows keep their old numbers.
            If NewPoNr > 989 Then
                MsgBox("Ungültige Postennummer!", MsgBoxStyle.Critical, "Abbruch")
                Exit For
            End If
            ' These updates have no Try, so a failing statement ends update with the exception
            ' instead of adding to Report. Each table holding a post number is rewritten so that
            ' its references follow the moved post.
            DBMand.abfrageAusführen("UPDATE AllgPostenDaten SET PoNr = " & NewPoNr & " WHERE PoNr = " & OldPoNr)
            DBMand.abfrageAusführen("UPDATE BeWertsBriefe2 SET Iv2PoNr = " & NewPoNr & " WHERE Iv2PoNr = " & OldPoNr)
            DBMand.abfrageAusführen("UPDATE BeWertsDaten SET BeWsPoNr = " & NewPoNr & " WHERE BeWsPoNr = " & OldPoNr)
            DBMand.abfrageAusführen("UPDATE Darlehen SET DaPoNr = " & NewPoNr & " WHERE DaPoNr = " & OldPoNr)
            DBMand.abfrageAusführen("UPDATE ObjEntgPoDaten SET ObjPoNr = " & NewPoNr & " WHERE ObjPoNr = " & OldPoNr)
            DBMand.abfrageAusführen("UPDATE SubBeWertsBriefe2 SET SubIv2PoNr = " & NewPoNr & " WHERE SubIv2PoNr = " & OldPoNr)
            DBMand.abfrageAusführen("UPDATE SubBeWertsDaten SET SubBeWsPoNr = " & NewPoNr & " WHERE SubBeWsPoNr = " & OldPoNr)
            DBMand.abfrageAusführen("UPDATE SubVorschreibungen SET SubVoPoNr = " & NewPoNr & " WHERE SubVoPoNr = " & OldPoNr)
            DBMand.abfrageAusführen("UPDATE Vorschreibungen SET VoPoNr = " & NewPoNr & " WHERE VoPoNr = " & OldPoNr)
            DBMand.abfrageAusführen("UPDATE Vorschreibungen_alt SET VoPoNr = " & NewPoNr & " WHERE VoPoNr = " & OldPoNr)
            ' Lets the UI handle pending messages between posts while a long renumbering runs.
            Application.DoEvents()
            If InfoText.Length = 0 Then InfoText = "Folgende Postennummern wurde aufgrund der neue Rollungsposten verändert: " & vbNewLine
            InfoText &= "PoNr: " & OldPoNr.ToString & " wurde erfolgreich auf " & NewPoNr.ToString & " gesetzt." & vbNewLine

        Next

        Try
            ' The ten posts fill 990 to 999 and are named Rollung01 to Rollung10. They share one
            ' Try, so the first failure, for example a number still taken after the loop stopped
            ' early, skips the remaining inserts.
            DBMand.abfrageAusführen("INSERT INTO AllgPostenDaten VALUES(990, 'Rollung', 99, 0, 0, 99, 0, '', '', '', '', '', '', '1', '01.01.1900', '31.12.2099', '', 'Rollung01', '', '', 0, '', '', '', '', 0, 'Rollung', 0)")
            DBMand.abfrageAusführen("INSERT INTO AllgPostenDaten VALUES(991, 'Rollung', 99, 0, 0, 99, 0, '', '', '', '', '', '', '1', '01.01.1900', '31.12.2099', '', 'Rollung02', '', '', 0, '', '', '', '', 0, 'Rollung', 0)")
            DBMand.abfrageAusführen("INSERT INTO AllgPostenDaten VALUES(992, 'Rollung', 99, 0, 0, 99, 0, '', '', '', '', '', '', '1', '01.01.1900', '31.12.2099', '', 'Rollung03', '', '', 0, '', '', '', '', 0, 'Rollung', 0)")
            DBMand.abfrageAusführen("INSERT INTO AllgPostenDaten VALUES(993, 'Rollung', 99, 0, 0, 99, 0, '', '', '', '', '', '', '1', '01.01.1900', '31.12.2099', '', 'Rollung04', '', '', 0, '', '', '', '', 0, 'Rollung', 0)")
            DBMand.abfrageAusführen("INSERT INTO AllgPostenDaten VALUES(994, 'Rollung', 99, 0, 0, 99, 0, '', '', '', '', '', '', '1', '01.01.1900', '31.12.2099', '', 'Rollung05', '', '', 0, '', '', '', '', 0, 'Rollung', 0)")
            DBMand.abfrageAusführen("INSERT INTO AllgPostenDaten VALUES(995, 'Rollung', 99, 0, 0, 99, 0, '', '', '', '', '', '', '1', '01.01.1900', '31.12.2099', '', 'Rollung06', '', '', 0, '', '', '', '', 0, 'Rollung', 0)")
            DBMand.abfrageAusführen("INSERT INTO AllgPostenDaten VALUES(996, 'Rollung', 99, 0, 0, 99, 0, '', '', '', '', '', '', '1', '01.01.1900', '31.12.2099', '', 'Rollung07', '', '', 0, '', '', '', '', 0, 'Rollung', 0)")
            DBMand.abfrageAusführen("INSERT INTO AllgPostenDaten VALUES(997, 'Rollung', 99, 0, 0, 99, 0, '', '', '', '', '', '', '1', '01.01.1900', '31.12.2099', '', 'Rollung08', '', '', 0, '', '', '', '', 0, 'Rollung', 0)")
            DBMand.abfrageAusführen("INSERT INTO AllgPostenDaten VALUES(998, 'Rollung', 99, 0, 0, 99, 0, '', '', '', '', '', '', '1', '01.01.1900', '31.12.2099', '', 'Rollung09', '', '', 0, '', '', '', '', 0, 'Rollung', 0)")
            DBMand.abfrageAusführen("INSERT INTO AllgPostenDaten VALUES(999, 'Rollung', 99, 0, 0, 99, 0, '', '', '', '', '', '', '1', '01.01.1900', '31.12.2099', '', 'Rollung10', '', '', 0, '', '', '', '', 0, 'Rollung', 0)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        ' The second ALTER runs only if the first one succeeded, because both share this Try.
        Try
            DBMand.abfrageAusführen("ALTER TABLE Vorschreibungen ADD COLUMN VoPoRollungAb DATE")
            DBMand.abfrageAusführen("ALTER TABLE Vorschreibungen ADD COLUMN VoPoRollungBis DATE")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjEntgPoDaten ADD COLUMN ObjPoRollOrigPoNr LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try
        Try
            ' Backfills 0 for existing rows so the new column holds no NULL.
            DBMand.abfrageAusführen("UPDATE ObjEntgPoDaten SET ObjPoRollOrigPoNr = 0 WHERE ObjPoRollOrigPoNr IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        ' Shown only when at least one post was renumbered, since InfoText stays empty otherwise.
        If InfoText.Length > 0 Then MsgBox(InfoText, MsgBoxStyle.Information, "Postennummer Änderungen")

        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 67:" & Report

        DBAllg.schließen()
        DBMand.schließen()
        If PoCon IsNot Nothing Then PoCon.schließen()
    End Sub

End Class
