Imports System.Globalization
Imports System.Xml.Linq

''' <summary>
''' Kontrolle eines SEPA-Datenträgers (Lastschriften oder Überweisungen, XML): Anzahl (NbOfTxs) und
''' Kontrollsumme (CtrlSum) des Dateikopfs und jeder Sammlung gegen ihre Transaktionen, und die Prüfziffer
''' jedes IBAN.
''' </summary>
Public Class frmNormdatCheck
    Inherits frmPrüfliste

    Protected ReadOnly inpDatei As New TextBox With {.Name = "inpDatei", .Location = New Point(100, 100), .Size = New Size(560, 20)}
    Protected WithEvents cmdDatei As New Button With {.Text = "...", .Location = New Point(665, 99), .Size = New Size(30, 22)}

    Public Sub New()
        Controls.AddRange({New Label With {.Text = "Datenträger:", .Location = New Point(12, 103), .AutoSize = True}, inpDatei, cmdDatei})
    End Sub

    Protected Overrides ReadOnly Property Beschreibung As String
        Get
            Return "Kontrolliert einen SEPA-Datenträger: Anzahl und Kontrollsumme im Kopf und je Sammlung gegen die" & vbCrLf &
                   "enthaltenen Transaktionen, und die Prüfziffern der IBAN. Aufgelistet werden die Abweichungen."
        End Get
    End Property

    Private Sub cmdDatei_Click(sender As Object, e As EventArgs) Handles cmdDatei.Click
        ' The filter lists XML first, so that is the default choice in the dialog.
        Using dlg As New OpenFileDialog With {.Filter = "SEPA-Datenträger (*.xml)|*.xml|Alle Dateien (*.*)|*.*"}
            If dlg.ShowDialog() = DialogResult.OK Then inpDatei.Text = dlg.FileName
        End Using
    End Sub

    Protected Overrides Function Prüfen() As DataTable
        ' A missing file returns Nothing, so the base form clears the grid and shows no count.
        If Not IO.File.Exists(inpDatei.Text) Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Die Datei wurde nicht gefunden.", ToolTipIcon.Error)
            Return Nothing
        End If
        Dim ergebnis As New DataTable
        For Each spalte In {"Bereich", "Angabe", "LautDatei", "Tatsächlich"}
            ergebnis.Columns.Add(spalte)
        Next
        ' All elements are matched by LocalName, so the check does not depend on the XML namespace
        ' of the file.
        Dim doc = XDocument.Load(inpDatei.Text)
        ' kind returns the first direct child with the given local name, or Nothing if there is
        ' none.
        Dim kind = Function(x As XElement, name As String) x.Elements.FirstOrDefault(Function(k) k.Name.LocalName = name)
        For Each block In doc.Descendants.Where(Function(x) x.Name.LocalName = "GrpHdr" OrElse x.Name.LocalName = "PmtInf")
            Dim bereich = If(block.Name.LocalName = "GrpHdr", "Dateikopf", "Sammlung " & kind(block, "PmtInfId")?.Value)
            ' For the file header, the parent of GrpHdr is searched, so all transactions in the
            ' file are counted. For a PmtInf, only its own transactions are counted. Both direct
            ' debit (DrctDbtTxInf) and transfer (CdtTrfTxInf) elements are included.
            Dim buchungen = If(block.Name.LocalName = "GrpHdr", block.Parent, block).Descendants.Where(Function(x) x.Name.LocalName = "DrctDbtTxInf" OrElse x.Name.LocalName = "CdtTrfTxInf").ToList
            ' Amounts are parsed with the invariant culture, so "." is the decimal point. A
            ' transaction without InstdAmt makes First throw, and the base form then reports the
            ' error.
            Dim summe = buchungen.Sum(Function(b) Decimal.Parse(b.Descendants.First(Function(x) x.Name.LocalName = "InstdAmt").Value, CultureInfo.InvariantCulture))
            ' A block without NbOfTxs is skipped. If it says 3 but 2 transactions are found, one
            ' row with "3" and 2 is added.
            If kind(block, "NbOfTxs") IsNot Nothing AndAlso CInt(kind(block, "NbOfTxs").Value) <> buchungen.Count Then ergebnis.Rows.Add(bereich, "Anzahl", kind(block, "NbOfTxs").Value, buchungen.Count)
            ' The values are compared as Decimal, so "100.0" against a sum of 100.00 is not
            ' reported.
            If kind(block, "CtrlSum") IsNot Nothing AndAlso Decimal.Parse(kind(block, "CtrlSum").Value, CultureInfo.InvariantCulture) <> summe Then ergebnis.Rows.Add(bereich, "Kontrollsumme", kind(block, "CtrlSum").Value, summe.ToString(CultureInfo.InvariantCulture))
        Next
        For Each iban In doc.Descendants.Where(Function(x) x.Name.LocalName = "IBAN" AndAlso Not IstIbanGültig(x.Value))
            ' The name comes from the first Nm below the parent of the nearest ...Acct ancestor,
            ' for example DbtrAcct or CdtrAcct. It is "" if there is no Nm; an IBAN with no
            ' ...Acct ancestor makes First throw.
            ergebnis.Rows.Add(If(iban.Ancestors.First(Function(x) x.Name.LocalName.EndsWith("Acct")).Parent.Descendants.FirstOrDefault(Function(x) x.Name.LocalName = "Nm")?.Value, ""), "IBAN", iban.Value, "Prüfziffer falsch")
        Next
        Return ergebnis
    End Function

    ''' <summary>
    ''' Prüfziffer nach ISO 13616: Ländercode und Prüfziffer ans Ende, Buchstaben als Zahlen (A = 10), Rest 1 bei 97.
    ''' </summary>
    Private Shared Function IstIbanGültig(iban As String) As Boolean
        ' Spaces are removed and letters upper-cased, so the grouped and lower-case forms of an
        ' IBAN give the same result.
        iban = iban.Replace(" ", "").ToUpper
        ' Anything shorter than 5 characters or containing other characters is invalid without
        ' calculating.
        If iban.Length < 5 OrElse Not iban.All(Function(c) Char.IsLetterOrDigit(c)) Then Return False
        Dim rest = 0
        ' The first four characters (country code and check digits) are moved to the end before
        ' the remainder is calculated.
        For Each c In iban.Substring(4) & iban.Substring(0, 4)
            ' Digits map to 0 to 9 and letters to 10 to 35, because A is 65 - 55 = 10.
            Dim wert = If(Char.IsDigit(c), AscW(c) - 48, AscW(c) - 55)
            ' A letter stands for two decimal digits, so the running remainder is shifted by 100
            ' instead of 10. Taking Mod 97 after each character keeps the number small however
            ' long the IBAN is.
            rest = (rest * If(wert > 9, 100, 10) + wert) Mod 97
        Next
        Return rest = 1
    End Function
End Class
