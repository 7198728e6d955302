''' <summary>
''' Creates AdressStamm_InaktiveAdr in the Mand database, with name, address and contact columns
''' plus AdrEndDatum and AdrMergedWithAdrNr. The single CREATE is wrapped in Try, so a failure is
''' written to Report instead of being thrown. Report is then prefixed with the update number.
''' </summary>
Public Class Update87
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        MyBase.New()
        version = 87
    End Sub

    Public Overrides Sub update()
        version = 87
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        Try
            ' ADRNummer is the only primary key column, so each address number can appear only
            ' once in this table.
            DBMand.abfrageAusführen("CREATE TABLE AdressStamm_InaktiveAdr( " &
                                    "ADRNummer LONG, " &
                                    "ADRName text(80), " &
                                    "ADRName2 text(80), " &
                                    "ADRName3 text(80), " &
                                    "ADRStrasse text(100), " &
                                    "ADRNation text(40), " &
                                    "ADRPLZ INTEGER, " &
                                    "ADROrt text(40), " &
                                    "ADRTuerNr text(10), " &
                                    "ADRStock text(10), " &
                                    "ADRStiege text(10), " &
                                    "ADRBlock text(10), " &
                                    "ADRTelefonNr text(25), " &
                                    "ADRMobilNr text(25), " &
                                    "ADRFaxNr text(25), " &
                                    "ADREmail text(100), " &
                                    "ADRHomepage text(255)," &
                                    "AdrAnredeSymbol LONG, " &
                                    "AdrEndDatum DATE, " &
                                    "AdrMergedWithAdrNr LONG, " &
                                    "PRIMARY KEY(ADRNummer))")
        Catch ex As Exception
            ' Messages that ErrorValid filters, such as a table that already exists, are dropped,
            ' so a second run of this update still ends with the no-error note.
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try
        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 87:" & Report

        DBMand.schließen()
    End Sub
End Class
