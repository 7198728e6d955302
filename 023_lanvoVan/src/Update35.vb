''' <summary>
''' Runs update 35 on the general database. It creates the KatSaetze and Richtwerte tables and fills
''' each one with a single row taken from the first row of AllgFirmenDaten. init must run first,
''' because update reads the database paths from Info. update opens both databases and runs three
''' steps in separate Try blocks, so a failing step does not stop the later ones. It collects error
''' texts in Report and closes the connections at the end.
''' </summary>
Public Class Update35
    Inherits Update

    ''' <summary>
    ''' Initialisierungs-Klasse
    ''' </summary>
    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        ' Version and the version assigned in update are the same member, because Visual Basic
        ' names ignore case.
        Version = 35
    End Sub

    Public Overrides Sub update()
        version = 35
        ' Both paths come from the Info object passed to init.
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        Try
            DBAllg.abfrageAusführen("CREATE TABLE KatSaetze (KatDatum DATE, KatASatz CURRENCY, KatASatz_150 CURRENCY, KatASatz_2_3 CURRENCY, KatBSatz CURRENCY, KatBSatz_150 CURRENCY, KatBSatz_2_3 CURRENCY, KatCSatz CURRENCY, KatCSatz_150 CURRENCY, KatCSatz_2_3 CURRENCY, KatDSatz CURRENCY, KatDSatz_150 CURRENCY, KatDSatz_2_3 CURRENCY, KatNSatz CURRENCY, KatNSatz_150 CURRENCY, KatNSatz_2_3 CURRENCY, PRIMARY KEY (KatDatum));")
        Catch ex As Exception
            ' A failure here only adds the message to Report. The hint tells the user that the
            ' table may already exist, because the general database is shared and may have been
            ' updated while another Mandant was processed.
            Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine &
                        "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbNewLine
        End Try

        Try
            DBAllg.abfrageAusführen("CREATE TABLE Richtwerte (RichtwDatum DATE, RichtwProzent CURRENCY, RichtwProzentWien CURRENCY, RichtwBetragWien CURRENCY, RichtwProzentNOe CURRENCY, RichtwBetragNOe CURRENCY, RichtwProzentOOe CURRENCY, RichtwBetragOOe CURRENCY, RichtwProzentBgl CURRENCY, RichtwBetragBgl CURRENCY, RichtwProzentStmk CURRENCY, RichtwBetragStmk CURRENCY, RichtwProzentKtn CURRENCY, RichtwBetragKtn CURRENCY, RichtwProzentSbg CURRENCY, RichtwBetragSbg CURRENCY, RichtwProzentTirol CURRENCY, RichtwBetragTirol CURRENCY, RichtwProzentVbg CURRENCY, RichtwBetragVbg CURRENCY, PRIMARY KEY (RichtwDatum));")
        Catch ex As Exception
            ' Same handling as for KatSaetze. A Richtwerte failure does not stop the copy step
            ' below.
            Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine &
                        "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbNewLine
        End Try

        Try
            Dim SQL As String
            Dim rs As ADODB.Recordset
            Dim i As Integer
            Dim werte(15) As Object
            Dim w_Richtw(10) As Object

            ' The copied values come from this table. If the query or any later statement in this
            ' block throws, the message goes into Report.
            SQL = "SELECT * FROM AllgFirmenDaten"
            rs = DBAllg.abfrageAusführen(SQL)

            ' Only the current (first) row is copied. An empty table shows a message and skips
            ' the copying.
            If rs.RecordCount > 0 Then
                'Daten aus der Firmendatei der Allgmeinen Daten nehmen und übertragen
                werte(0) = rs.Fields("FiKatASatz").Value
                werte(1) = rs.Fields("FiKatASatz_150").Value
                werte(2) = rs.Fields("FiKatASatz_2_3").Value
                werte(3) = rs.Fields("FiKatBSatz").Value
                werte(4) = rs.Fields("FiKatBSatz_150").Value
                werte(5) = rs.Fields("FiKatBSatz_2_3").Value
                werte(6) = rs.Fields("FiKatCSatz").Value
                werte(7) = rs.Fields("FiKatCSatz_150").Value
                werte(8) = rs.Fields("FiKatCSatz_2_3").Value
                werte(9) = rs.Fields("FiKatDSatz").Value
                werte(10) = rs.Fields("FiKatDSatz_150").Value
                werte(11) = rs.Fields("FiKatDSatz_2_3").Value
                werte(12) = rs.Fields("FiKatNSatz").Value
                werte(13) = rs.Fields("FiKatNSatz_150").Value
                werte(14) = rs.Fields("FiKatNSatz_2_3").Value
                w_Richtw(0) = rs.Fields("FiRichtwProz").Value
                w_Richtw(1) = rs.Fields("FiRichtwProzWIE").Value
                w_Richtw(2) = rs.Fields("FiRichtwProzNOE").Value
                w_Richtw(3) = rs.Fields("FiRichtwProzOOE").Value
                w_Richtw(4) = rs.Fields("FiRichtwProzSZB").Value
                w_Richtw(5) = rs.Fields("FiRichtwProzTIR").Value
                w_Richtw(6) = rs.Fields("FiRichtwProzVBG").Value
                w_Richtw(7) = rs.Fields("FiRichtwProzBGL").Value
                w_Richtw(8) = rs.Fields("FiRichtwProzSTK").Value
                w_Richtw(9) = rs.Fields("FiRichtwProzKAE").Value
                ' DBNull becomes 0, and a decimal comma becomes a dot, because the values are
                ' pasted into SQL text. For example, 12,5 would otherwise read as the two values
                ' 12 and 5 and break the column count.
                For i = 0 To 14
                    If IsDBNull(werte(i)) Then werte(i) = 0
                    werte(i) = Replace(werte(i), ",", ".")
                Next
                For i = 0 To 9
                    If IsDBNull(w_Richtw(i)) Then w_Richtw(i) = 0
                    w_Richtw(i) = Replace(w_Richtw(i), ",", ".")
                Next
                ' KatDatum gets a fixed literal. werte(0) to werte(14) follow in the same order as
                ' the columns they were read from.
                DBAllg.abfrageAusführen("INSERT INTO KatSaetze (KatDatum, KatASatz, KatASatz_150, KatASatz_2_3, KatBSatz, KatBSatz_150, KatBSatz_2_3, KatCSatz, KatCSatz_150, KatCSatz_2_3, KatDSatz, KatDSatz_150, KatDSatz_2_3, KatNSatz, KatNSatz_150, KatNSatz_2_3) VALUES('1.9.2008', " & _
                                        werte(0) & ", " & werte(1) & ", " & werte(2) & ", " & _
                                        werte(3) & ", " & werte(4) & ", " & werte(5) & ", " & _
                                        werte(6) & ", " & werte(7) & ", " & werte(8) & ", " & _
                                        werte(9) & ", " & werte(10) & ", " & werte(11) & ", " & _
                                        werte(12) & ", " & werte(13) & ", " & werte(14) & " " & _
                                      ")")
                ' The column order differs from the w_Richtw indices. RichtwProzent takes index 0.
                ' Each RichtwProzent column for a suffix takes the index read from the field with
                ' the matching suffix, so RichtwProzentBgl gets w_Richtw(7) from FiRichtwProzBGL
                ' and RichtwProzentSbg gets w_Richtw(4) from FiRichtwProzSZB. Every RichtwBetrag
                ' column is filled with 0.
                SQL = "INSERT INTO Richtwerte (RichtwDatum, RichtwProzent, RichtwProzentWien, RichtwBetragWien, RichtwProzentNOe, RichtwBetragNOe, RichtwProzentOOe, RichtwBetragOOe, RichtwProzentBgl, RichtwBetragBgl, RichtwProzentStmk, RichtwBetragStmk, RichtwProzentKtn, RichtwBetragKtn, RichtwProzentSbg, RichtwBetragSbg, RichtwProzentTirol, RichtwBetragTirol, RichtwProzentVbg, RichtwBetragVbg) VALUES ('1.5.2008', " & _
                w_Richtw(0) & ", " & w_Richtw(1) & ", " & "0, " & w_Richtw(2) & ", " & "0, " & _
                w_Richtw(3) & ", " & "0, " & w_Richtw(7) & ", " & "0, " & w_Richtw(8) & ", " & _
                "0, " & w_Richtw(9) & ", " & "0, " & w_Richtw(4) & ", " & "0, " & w_Richtw(5) & ", " & _
                "0, " & w_Richtw(6) & ", " & "0 " & ")"
                DBAllg.abfrageAusführen(SQL)
            Else
                MsgBox("Es befanden sich keine Daten in der Tabelle Firmendaten. Übertragung der Kat-Sätze " &
                       "und Richtwerte gescheitert.", vbInformation, "Fehler")
                ' Exit Try skips the Catch and leaves Report unchanged, so the empty table is
                ' reported only through the message box.
                Exit Try
            End If
        Catch ex As Exception
            Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine &
                        "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbNewLine
        End Try

        ' An empty Report means that none of the three steps threw.
        If Report = "" Then
            Report = vbNewLine & "Keine Fehler bei der Durchführung."
        End If
        ' The prefix is added after the check, so the caller always gets a text that names the
        ' update.
        Report = "Update 35:" & Report

        ' Both connections opened before the steps are closed once the report is final.
        DBMand.schließen()
        DBAllg.schließen()
    End Sub
End Class
