' Saves single settings for the payment slip form and prepares the tables passed to printing. Each
' settings write finds its row in EinstData by key, sets AllgEinstWert, ends the pending binding
' edit and then calls EinstCon.update. BuildTabelle recreates ÜbergabeTabelle, and
' ÜbergabePoTabelle when it is needed, before one of two fill routines adds rows, so the columns
' always exist before any row is added.
Imports quariRa.ModAllgFunktionen

Partial Public Class frmZahlscheinDruck
    Inherits quariRa.hvwStandardForm

#Region "Rechter Bereich Begleitende Maßnahmen"
    ''' <summary>
    ''' Stores a Boolean as 1 or 0 in the integer setting column. For example, True for setting 5
    ''' writes 1 into the row whose key is 5.
    ''' </summary>
    Private Sub EinstellungSpeichern(ByVal EinstNr As Integer, ByVal Wert As Boolean)
        Try
            Dim WertInt As Integer
            If Wert = True Then
                WertInt = 1
            Else
                WertInt = 0
            End If

            ' Rows.Find returns Nothing for an unknown key, so indexing the result throws and the
            ' handler below reports the error instead of saving.
            EinstData.Rows.Find(EinstNr)("AllgEinstWert") = WertInt
            ' Ends any pending edit on the bound view of EinstData before EinstCon.update runs, so
            ' the update does not run while that edit is still open.
            Me.BindingContext.Item(EinstData).EndCurrentEdit()
            EinstCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmZahlscheinDruck, in EinstellungSpeichern BOOLEAN"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as the Boolean overload, but stores the value unchanged.
    ''' </summary>
    Private Sub EinstellungSpeichern(ByVal EinstNr As Integer, ByVal Wert As Integer)
        Try
            EinstData.Rows.Find(EinstNr)("AllgEinstWert") = Wert
            Me.BindingContext.Item(EinstData).EndCurrentEdit()
            EinstCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmZahlscheinDruck, in EinstellungSpeichern INTEGER"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub AuswahlHilfe()
        Try
            BeAuswahl.Auswahlhilfe()
        Catch ex As Exception
            err.ProgrammName = "frmZahlscheinDruck, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

#Region "Drucken"
    ''' <summary>
    ''' Columns added without a type are String columns, and KeinNameNachAnrede is the only Boolean
    ''' column.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ÜbergabeTabelle = New DataTable
            ÜbergabeTabelle.TableName = "Tabelle"
            ÜbergabeTabelle.Columns.Add("Empfänger")
            ÜbergabeTabelle.Columns.Add("IBAN")
            ÜbergabeTabelle.Columns.Add("BIC")
            ÜbergabeTabelle.Columns.Add("Zahlungsref")
            ÜbergabeTabelle.Columns.Add("Betrag")
            ÜbergabeTabelle.Columns.Add("VerwZweck")
            ÜbergabeTabelle.Columns.Add("VerwZweckListe1")
            ÜbergabeTabelle.Columns.Add("VerwZweckListe2")
            ÜbergabeTabelle.Columns.Add("Kontoinhaber")
            ÜbergabeTabelle.Columns.Add("OCRB")
            ÜbergabeTabelle.Columns.Add("Adresse")
            ÜbergabeTabelle.Columns.Add("UID")
            ÜbergabeTabelle.Columns.Add("ObjektText")
            ÜbergabeTabelle.Columns.Add("Anrede")
            ÜbergabeTabelle.Columns.Add(New DataColumn("KeinNameNachAnrede", Type.GetType("System.Boolean")))
            ÜbergabeTabelle.Columns.Add("BetreffZeile1")
            ÜbergabeTabelle.Columns.Add("BetreffZeile2")
            ÜbergabeTabelle.Columns.Add("ZahlscheinID")

            ' For object slips no position table is built, and ÜbergabePoTabelle keeps whatever it
            ' held before.
            If Art <> ZahlscheinArt.Objekt Then
                ÜbergabePoTabelle = New DataTable
                ÜbergabePoTabelle.TableName = "PoTabelle"
                ÜbergabePoTabelle.Columns.Add("Kontoinhaber")
                ÜbergabePoTabelle.Columns.Add("Entgelt")
                ÜbergabePoTabelle.Columns.Add("Netto")
                ÜbergabePoTabelle.Columns.Add("Mwst")
                ÜbergabePoTabelle.Columns.Add("MwstBetrag")
                ÜbergabePoTabelle.Columns.Add("Brutto")
                ÜbergabePoTabelle.Columns.Add("SchlBez")
                ÜbergabePoTabelle.Columns.Add("Schlüssel")
                ÜbergabePoTabelle.Columns.Add("ZahlscheinID")

            End If
            ÜbergabeTabelle.Columns.Add("QrBildPfad")
            ' All columns, including QrBildPfad, must be defined at this point, because both fill
            ' routines run only after the setup above.
            If HasSubBn = False Then
                TabelleFüllen()
            Else
                TabelleFüllenSubBn()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmZahlscheinDruck, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region

End Class
