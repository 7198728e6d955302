''' <summary>
''' Schema step to version 33. It adds columns to the Mandant database and to AllgFirmenDaten in the
''' general database. Every failure is reported with its message, with no ErrorValid filter as in
''' Update40.
''' </summary>
Public Class Update33
    Inherits Update

    ''' <summary>
    ''' Stores the info object; update reads both database paths from Info, so init has to run
    ''' before update.
    ''' </summary>
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    ''' <summary>
    ''' Sets version to 33 at construction, before init or update has run.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        version = 33
    End Sub

    Public Overrides Sub update()
        ' Sets version to 33 again, the same value the constructor assigns.
        version = 33

        ' Both paths are assigned before either connection is opened, and the general database is
        ' connected first.
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand

        ' These connects sit outside any Try, so if one throws, update ends at once: no ALTER
        ' runs, no report is built and neither close call is reached.
        DBAllg.verbinden()
        DBMand.verbinden()

        ' One Try per statement, so a failed ALTER does not skip the rest.
        Try
            ' Each failure in the Mandant block appends a newline plus "Fehler: " and the message.
            ' Two failures therefore give two entries, each on its own line.
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnKuerzungsproz LONG")
        Catch ex As Exception
            Report &= vbNewLine & "Fehler: " & ex.Message
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnRwBlKz LONG")
        Catch ex As Exception
            Report &= vbNewLine & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnKostenStelle LONG")
        Catch ex As Exception
            Report &= vbNewLine & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE AllgPostenDaten ADD COLUMN PoUeberleitung logical")
        Catch ex As Exception
            Report &= vbNewLine & "Fehler: " & ex.Message
        End Try
        Try
            ' This is the last Mandant statement; a failure here is reported the same short way
            ' and does not stop the AllgFirmenDaten statements below.
            DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoSAPKtNr2 text(4)")
        Catch ex As Exception
            Report &= vbNewLine & "Fehler: " & ex.Message
        End Try
        'Daten Firma
        Try
            ' These nine columns go through DBAllg into the general database. Their failures get
            ' the longer entry with the note, whose text says the error can also appear when the
            ' update already ran for another Mandant.
            DBAllg.abfrageAusführen("ALTER TABLE AllgFirmenDaten ADD COLUMN FiRichtwProzWIE currency")
        Catch ex As Exception
            ' The trailing blank line separates this longer entry from the next one in the report.
            Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbNewLine
        End Try
        Try
            DBAllg.abfrageAusführen("ALTER TABLE AllgFirmenDaten ADD COLUMN FiRichtwProzNOE currency")
        Catch ex As Exception
            Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbNewLine
        End Try
        Try
            DBAllg.abfrageAusführen("ALTER TABLE AllgFirmenDaten ADD COLUMN FiRichtwProzOOE currency")
        Catch ex As Exception
            Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbNewLine
        End Try
        Try
            DBAllg.abfrageAusführen("ALTER TABLE AllgFirmenDaten ADD COLUMN FiRichtwProzSZB currency")
        Catch ex As Exception
            Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbNewLine
        End Try
        Try
            DBAllg.abfrageAusführen("ALTER TABLE AllgFirmenDaten ADD COLUMN FiRichtwProzTIR currency")
        Catch ex As Exception
            Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbNewLine
        End Try
        Try
            DBAllg.abfrageAusführen("ALTER TABLE AllgFirmenDaten ADD COLUMN FiRichtwProzVBG currency")
        Catch ex As Exception
            Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbNewLine
        End Try
        Try
            DBAllg.abfrageAusführen("ALTER TABLE AllgFirmenDaten ADD COLUMN FiRichtwProzBGL currency")
        Catch ex As Exception
            Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbNewLine
        End Try
        Try
            DBAllg.abfrageAusführen("ALTER TABLE AllgFirmenDaten ADD COLUMN FiRichtwProzSTK currency")
        Catch ex As Exception
            Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbNewLine
        End Try
        Try
            ' This is the ninth and last AllgFirmenDaten column; like the others, its failure is
            ' appended and the method goes on.
            DBAllg.abfrageAusführen("ALTER TABLE AllgFirmenDaten ADD COLUMN FiRichtwProzKAE currency")
        Catch ex As Exception
            Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbNewLine
        End Try

        ' An empty report after all statements means none of them failed.
        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        ' The prefix is added only after the empty check, so that check sees just the appended
        ' error text and relies on Report being empty when update starts. With no failures, the
        ' result is "Update 33:", a newline, and "Keine Fehler bei der Durchführung."
        Report = "Update 33:" & Report


        ' The Mandant connection is closed first, the reverse of the connect order.
        DBMand.schließen()
        ' The general database, connected first, is closed last, after all statements and the
        ' report are done.
        DBAllg.schließen()
    End Sub
End Class
