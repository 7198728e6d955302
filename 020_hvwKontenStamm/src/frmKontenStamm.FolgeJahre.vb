' Supports the account master form in carrying accounts forward into later years, saving edits and
' reacting to a few input controls. AddKontenzeile builds one row per target year from a source
' account row, using InitKK for a blank row, and appends it to KkNeuData; KontoÄnderungSpeichern
' then hands pending changes to KkNeuCon. On closing, each account in modifizierteKonten is passed
' to ÜbernehmeÄnderungenFürFolgeJahre, but only after the checks and a user confirmation. Errors
' are caught per method and reported through err, setting ProgrammName before calling
' VbStandardFehler.
Imports quariRa
Imports hvwDBCon
Imports Microsoft.Win32
Imports InputFeld
Imports System.ComponentModel
Imports hvwAllgError
Imports hvwAuswahlhilfen
Imports System.Windows.Forms


Partial Public Class frmKontenStamm
    Inherits hvwStandardForm

    ''' <summary>
    ''' Appends one row per entry in folgeJahre, each a copy of kkRow with KontoJJ set to that year.
    ''' For example, with two years in the list, two rows are added that differ only in KontoJJ.
    ''' </summary>
    Private Sub AddKontenzeile(ByVal kkRow As DataRow, ByVal folgeJahre As List(Of Integer))
        Try
            'Neue Kontenzeile wird angehängt
            For Each folgeJahr As Integer In folgeJahre
                ' If InitKK fails it returns Nothing, and Exit Try skips every remaining year;
                ' rows already added for earlier years stay in KkNeuData.
                Dim kkNeu As DataRow = InitKK()
                If kkNeu Is Nothing Then Exit Try
                With kkRow
                    ' Only the year changes; every field that InitKK presets is overwritten below
                    ' with the source value, so InitKK's defaults do not survive in these copies.
                    kkNeu("KontoJJ") = folgeJahr 'Jahr setzen
                    kkNeu("KontoNr") = .Item("KontoNr") 'Kontonummer übernehmen
                    'Kontobezeichnung übernehmen
                    kkNeu("KontoBezeichnung") = .Item("KontoBezeichnung")
                    'Kontoanmerkungen übernehmen 1 und 2
                    kkNeu("KontoAnmerkung1") = .Item("KontoAnmerkung1")
                    kkNeu("KontoAnmerkung2") = .Item("KontoAnmerkung2")
                    'KontoTypus übernehmen
                    kkNeu("KontoTypus") = .Item("KontoTypus")
                    'UstProzent Konto und zugehöriges Konto
                    kkNeu("KontoUstProz") = .Item("KontoUstProz")
                    kkNeu("KontoUstKtoNr") = .Item("KontoUstKtoNr")
                    'Abschlüsse
                    'BK
                    kkNeu("KontoBkENAbrDef") = .Item("KontoBkENAbrDef")
                    kkNeu("KontoBkBlockPos") = .Item("KontoBkBlockPos")
                    kkNeu("KontoBkEinnAusgPos") = .Item("KontoBkEinnAusgPos")
                    kkNeu("KontoBkAbrVerdichtKz") = .Item("KontoBkAbrVerdichtKz")
                    kkNeu("KontoAbrSchlPos") = .Item("KontoAbrSchlPos")
                    kkNeu("KontoAbrUstProz") = .Item("KontoAbrUstProz")
                    kkNeu("KontoBkEinnUstProz") = .Item("KontoBkEinnUstProz")
                    'ÖNORM
                    kkNeu("KontoÖNORMAbrPos_I_II_III") = .Item("KontoÖNORMAbrPos_I_II_III")
                    kkNeu("KontoÖNORMAbrPos_ABC") = .Item("KontoÖNORMAbrPos_ABC")
                    kkNeu("KontoÖNORMAbrBlockPos") = .Item("KontoÖNORMAbrBlockPos")
                    kkNeu("KontoÖNORMAbrKontenArt") = .Item("KontoÖNORMAbrKontenArt")
                    'HE
                    kkNeu("KontoHeEinnAusgPos") = .Item("KontoHeEinnAusgPos")
                    kkNeu("KontoHeAbrVerdichtKz") = .Item("KontoHeAbrVerdichtKz")
                    '
                    kkNeu("KontoBeiblPos") = .Item("KontoBeiblPos")
                    kkNeu("KontoBeiblVerdichtKz") = .Item("KontoBeiblVerdichtKz")
                    '
                    kkNeu("KontoHmzresPos") = .Item("KontoHmzresPos")
                    kkNeu("KontoHmzresVerdichtKz") = .Item("KontoHmzresVerdichtKz")
                    '
                    kkNeu("KontoErhbeitrPos") = .Item("KontoErhbeitrPos")
                    kkNeu("KontoErhbeitrVerdichtKz") = .Item("KontoErhbeitrVerdichtKz")
                    '
                    kkNeu("KontoVoranmPos") = .Item("KontoVoranmPos")
                    kkNeu("KontoAbschlArt") = .Item("KontoAbschlArt")
                    'Konten Eröffnungsbilanzkonto und dgl.
                    kkNeu("KontoSbkGuvKontoNr") = .Item("KontoSbkGuvKontoNr")
                    kkNeu("KontoEbkKontoNr") = .Item("KontoEbkKontoNr")
                    kkNeu("KontoStornoDatum") = .Item("KontoStornoDatum")
                    kkNeu("KontoZusatzdatenJN") = .Item("KontozusatzdatenJN")

                    'Bilanzpositionen
                    kkNeu("KontoPos1") = .Item("KontoPos1")
                    kkNeu("KontoPos2") = .Item("KontoPos2")
                    kkNeu("KontoPos3") = .Item("KontoPos3")
                    kkNeu("KontoBilPosAktPass") = .Item("KontoBilPosAktPass")
                    kkNeu("KontoBilPosABC") = .Item("KontoBilPosABC")
                    kkNeu("KontoBilPosRöm") = .Item("KontoBilPosRöm")
                    kkNeu("KontoBilPosArab") = .Item("KontoBilPosArab")
                    kkNeu("KontoBilPosABCklein") = .Item("KontoBilPosABCklein")

                    ' These columns are left unset by InitKK and are copied only when the source
                    ' holds a value; when the source is DBNull, the new row keeps whatever NewRow
                    ' gave it.
                    If Not IsDBNull(.Item("KontoSachKtNr")) Then kkNeu("KontoSachKtNr") = .Item("KontoSachKtNr")
                    If Not IsDBNull(.Item("KontoBuchArt")) Then kkNeu("KontoBuchArt") = .Item("KontoBuchArt")
                    If Not IsDBNull(.Item("KontoHVSperre")) Then kkNeu("KontoHVSperre") = .Item("KontoHVSperre")
                    If Not IsDBNull(.Item("KontoVerdichtKZ")) Then kkNeu("KontoVerdichtKZ") = .Item("KontoVerdichtKZ")
                    If Not IsDBNull(.Item("KontoPVAKz")) Then kkNeu("KontoPVAKz") = .Item("KontoPVAKz")
                    If Not IsDBNull(.Item("KontoSAPKtNr")) Then kkNeu("KontoSAPKtNr") = .Item("KontoSAPKtNr")
                    If Not IsDBNull(.Item("KontoSAPKtNr2")) Then kkNeu("KontoSAPKtNr2") = .Item("KontoSAPKtNr2")
                    If Not IsDBNull(.Item("KontoPVAZusatz")) Then kkNeu("KontoPVAZusatz") = .Item("KontoPVAZusatz")
                    If Not IsDBNull(.Item("KontoEstgPflichtig")) Then kkNeu("KontoEstgPflichtig") = .Item("KontoEstgPflichtig")
                    If Not IsDBNull(.Item("KontoRechtsbereich")) Then kkNeu("KontoRechtsbereich") = .Item("KontoRechtsbereich")
                    ' KontoVstKuerz is the one optional column with a fallback: a DBNull source
                    ' value becomes 0 instead of being left as it was.
                    If Not IsDBNull(.Item("KontoVstKuerz")) Then kkNeu("KontoVstKuerz") = .Item("KontoVstKuerz") Else kkNeu("KontoVstKuerz") = 0
                End With

                ' The row is added to the in-memory table only; it is persisted when KkNeuData's
                ' changes are saved, for example through KontoÄnderungSpeichern.
                KkNeuData.Rows.Add(kkNeu)
            Next

        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in AddKontenzeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a new row from KkNeuData's schema, not yet attached to the table. Text and
    ''' account-number fields are set to Nothing and numeric codes to 0, with KontoAbrUstProz
    ''' starting at 100. It returns Nothing on any exception, which callers must check.
    ''' </summary>
    Private Function InitKK() As DataRow
        Try
            Dim KkNeuRow As DataRow = KkNeuData.NewRow()

            With KkNeuRow
                .Item("KontoBezeichnung") = Nothing
                .Item("KontoAnmerkung1") = Nothing
                .Item("KontoAnmerkung2") = Nothing
                .Item("KontoTypus") = 0
                .Item("KontoUstProz") = 0
                .Item("KontoUstKtoNr") = Nothing
                'Abschluß
                .Item("KontoBkENAbrDef") = 0
                .Item("KontoBkBlockPos") = 0
                .Item("KontoBkEinnAusgPos") = 0
                .Item("KontoBkAbrVerdichtKz") = 0
                .Item("KontoAbrSchlPos") = 0
                .Item("KontoAbrUstProz") = 100
                .Item("KontoBkEinnUstProz") = 0
                'ÖNORM
                .Item("KontoÖNORMAbrPos_I_II_III") = 0
                .Item("KontoÖNORMAbrPos_ABC") = 0
                .Item("KontoÖNORMAbrBlockPos") = 0
                .Item("KontoÖNORMAbrKontenArt") = 0
                'HE
                .Item("KontoHeEinnAusgPos") = 0
                .Item("KontoHeAbrVerdichtKz") = 0
                '
                .Item("KontoBeiblPos") = 0
                .Item("KontoBeiblVerdichtKz") = 0
                '
                .Item("KontoHmzresPos") = 0
                .Item("KontoHmzresVerdichtKz") = 0
                '
                .Item("KontoErhbeitrPos") = 0
                .Item("KontoErhbeitrVerdichtKz") = 0
                '
                .Item("KontoVoranmPos") = 0
                ' DateValue parses this text using the current culture, so the conversion depends
                ' on the machine's date format.
                .Item("KontoStornodatum") = DateValue("30.12.1899")
                .Item("KontozusatzdatenJN") = 0
                .Item("KontoAbschlArt") = 0
                .Item("KontoSbkGuvKontoNr") = Nothing
                .Item("KontoEbkKontoNr") = Nothing
                'Bilanzpositionen
                .Item("KontoPos1") = 0
                .Item("KontoPos2") = 0
                .Item("KontoPos3") = 0
                .Item("KontoBilPosAktPass") = 0
                .Item("KontoBilPosABC") = Nothing
                .Item("KontoBilPosRöm") = Nothing
                .Item("KontoBilPosArab") = Nothing
                .Item("KontoBilPosABCklein") = Nothing
            End With

            ' Assigning the function name sets the return value; control then leaves the Try
            ' normally.
            InitKK = KkNeuRow
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in initKK"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Calls update on KkNeuCon; any exception is reported rather than rethrown, so the caller
    ''' cannot tell whether the save succeeded.
    ''' </summary>
    Private Sub KontoÄnderungSpeichern()
        Try
            KkNeuCon.update()
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in KontoÄnderungSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The form closes in every case; nothing here sets e.Cancel.
    ''' </summary>
    Private Sub frmKontenStamm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The error checks run on every close, before the test for modified accounts.
        FehlerPruefungen(True)
        ' With no recorded changes, nothing is carried forward and no confirmation is shown.
        If modifizierteKonten Is Nothing OrElse modifizierteKonten.Count = 0 Then Exit Sub
        ' If the user declines, the recorded changes are not applied to later years.
        If Not WurdeÄndernBestätigt() Then
            Exit Sub
        End If
        ' Each modified account is processed separately, in the order it was recorded.
        For Each modKonto As String In modifizierteKonten
            ÜbernehmeÄnderungenFürFolgeJahre(modKonto)
        Next
    End Sub

    ''' <summary>
    ''' Shared by all three position fields, so leaving any one of them re-runs the lookup with the
    ''' current values of all three.
    ''' </summary>
    Private Sub BilHv7Pos_Leave(sender As System.Object, e As System.EventArgs) Handles inpBilHv7Pos3.Leave, inpBilHv7Pos2.Leave, inpBilHv7Pos1.Leave
        ' A non-numeric value in any field ends the handler silently, leaving the label and the
        ' stored position unchanged.
        If Not IsNumeric(inpBilHv7Pos1.Text) Then Exit Sub
        If Not IsNumeric(inpBilHv7Pos2.Text) Then Exit Sub
        If Not IsNumeric(inpBilHv7Pos3.Text) Then Exit Sub
        ' The text is converted to Integer implicitly; IsNumeric above guards only against text
        ' that is not a number at all.
        Dim Pos1 As Integer = inpBilHv7Pos1.Text
        Dim Pos2 As Integer = inpBilHv7Pos2.Text
        Dim Pos3 As Integer = inpBilHv7Pos3.Text

        ' A first position of 0 clears the description without a lookup or a save. For example,
        ' 0/3/5 only empties the label.
        If Pos1 = 0 Then
            lblBilHv7PosText.Text = ""
        Else
            BilPosSelectHV7(Pos1, Pos2, Pos3)
            ' BilPosSelectHV7 is expected to fill the label; a non-empty label is the signal that
            ' the position exists, and only then is it saved.
            If lblBilHv7PosText.Text.Length > 0 Then BilPosHV7Speichern(Pos1, Pos2, Pos3)
        End If
    End Sub

    ''' <summary>
    ''' Writes the checkbox state into the KntoData row at the binding position currently shown,
    ''' then saves at once.
    ''' </summary>
    Private Sub chckPVAZusatz_Click(sender As Object, e As EventArgs) Handles chckPVAZusatz.Click
        If chckPVAZusatz.Checked = True Then
            ' The row index comes from the form's BindingContext for KntoData, so it matches the
            ' record the controls display.
            KntoData.Rows(Me.BindingContext.Item(KntoData).Position).Item("KontoPVAZusatz") = True
        End If
        If chckPVAZusatz.Checked = False Then
            KntoData.Rows(Me.BindingContext.Item(KntoData).Position).Item("KontoPVAZusatz") = False
        End If
        ' DatenSpeichern runs after every click, even when the value did not change.
        DatenSpeichern()
    End Sub

    Private Sub cmbKontoPVAKz_Leave(sender As Object, e As EventArgs) Handles cmbKontoPVAKz.Leave
        ' Passes True to KontoPVAKzSetzen whenever focus leaves the combo box.
        KontoPVAKzSetzen(True)
    End Sub


    Private Sub BmdBuchungsSymbolSetzen(ByVal ByValReadOnly As Boolean)
        Try
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in UstProzSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Disposes the designer-created components before the base class releases the form.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is disposed even if disposing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
