Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports hvwKontenStamm
Imports Xunit

' The account master as the main window opens it: New, then FormÖffnen puts it into a tab (init(Info), Load).
Public Class KontenStammTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    ' An account as the form itself creates one: every setting at its "keine Definition" value.
    Private Sub Konto(jahr As Integer, nr As String, bezeichnung As String, Optional ustProz As Integer = 0, Optional ustKto As String = "")
        Dim t = mand.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm")
        Dim r = t.NewRow
        For Each c As DataColumn In t.Columns
            r(c) = If(c.DataType Is GetType(String), "", If(c.DataType Is GetType(Date), #12/30/1899#, If(c.DataType Is GetType(Boolean), CObj(False), 0)))
        Next
        r("KontoJJ") = jahr : r("KontoNr") = nr : r("KontoBezeichnung") = bezeichnung : r("KontoUstProz") = ustProz : r("KontoUstKtoNr") = ustKto
        t.Rows.Add(r)
        mand.update()
    End Sub

    Private Function Öffnen() As frmKontenStamm
        Dim frm As New frmKontenStamm, tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Sachkontenstamm")
        Return frm
    End Function

    ' What a user types into a bound field reaches the row when the field is left.
    Private Shared Sub Eingeben(frm As Form, feld As String, text As String)
        Dim inp = frm.Controls.Find(feld, True)(0)
        inp.Text = text
        inp.DataBindings(0).WriteValue()
    End Sub

    Private Function Spalte(sql As String) As String()
        Return mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    <Fact>
    Public Sub NeuesKonto_UebernimmtVorlage_UndSpeichertAenderung()
        Konto(2024, "2800", "Bank", 20, "3500")
        mand.abfrageAusführen("UPDATE ObjKanzleiKontenstamm SET KontoAnmerkung1 = 'Hausbank', KontoAbschlArt = 2")
        Using frm = Öffnen()
            Assert.Equal("Bank", frm.Controls.Find("lblKontoBezeichnung", True)(0).Text)
            Beantworten("sylavoMessageBox", "cmdOK", "inpText=4711")
            Beantworten("sylavoCloneDS", "cmdOk", "inpClonenMit=2800")
            frm.tscmdNeu_Click(Nothing, Nothing)
            Assert.Equal({"4711|Sachkonto-Nr 4711|Hausbank|20|3500|2"},
                         Spalte("SELECT KontoNr, KontoBezeichnung, KontoAnmerkung1, KontoUstProz, KontoUstKtoNr, KontoAbschlArt FROM ObjKanzleiKontenstamm WHERE KontoNr = '4711'"))
            Assert.Equal("4711", frm.Controls.Find("SelKtoNr", True)(0).Text)
            Eingeben(frm, "inpKontoBezeichnung", "Kassa")
            frm.tscmdSpeichern_Click(Nothing, Nothing)
            Assert.Equal({"Bank", "Kassa"}, Spalte("SELECT KontoBezeichnung FROM ObjKanzleiKontenstamm ORDER BY KontoNr"))
        End Using
    End Sub

    ' A VAT rate needs a VAT account: until one is entered nothing is saved.
    <Fact>
    Public Sub UstProzentOhneUstKonto_WirdNichtGespeichert()
        Konto(2024, "4000", "Erlöse", 20, "3500")
        Using frm = Öffnen()
            Eingeben(frm, "inpKontoUstKtoNr", "")
            Eingeben(frm, "inpKontoBezeichnung", "Mieterlöse")
            frm.tscmdSpeichern_Click(Nothing, Nothing)
            Assert.Equal({"Erlöse"}, Spalte("SELECT KontoBezeichnung FROM ObjKanzleiKontenstamm"))
            Eingeben(frm, "inpKontoUstKtoNr", "3510")
            frm.tscmdSpeichern_Click(Nothing, Nothing)
            Assert.Equal({"Mieterlöse"}, Spalte("SELECT KontoBezeichnung FROM ObjKanzleiKontenstamm"))
        End Using
    End Sub

    ' 0 in the VAT account field means no account: leaving it looks nothing up and warns of nothing.
    <Fact>
    Public Sub UstKonto_NullVerlassenOhneWarnung()
        Konto(2024, "2800", "Bank")
        Using frm = Öffnen()
            Dim inp = frm.Controls.Find("inpKontoUstKtoNr", True)(0)
            inp.Focus()
            inp.Text = "0"
            frm.Controls.Find("inpKontoAnmerkung1", True)(0).Focus()
            Assert.Equal("", frm.Controls.Find("lblUstKontoBezeich", True)(0).Text)
        End Using
    End Sub

    ' An account with balances in the year stays; one without is deleted after the question.
    <Fact>
    Public Sub Loeschen_NurOhneSalden()
        Konto(2024, "2800", "Bank")
        Konto(2024, "2810", "Sparbuch")
        mand.abfrageAusführen("INSERT INTO ObjKanzleiSalden (SSObjNr, SSJJ, SSKontoNr) VALUES (1, 2024, '2800')")
        Using frm = Öffnen()
            Beantworten("MessageBoxForm", "OK")
            frm.tscmdLoeschen_Click(Nothing, Nothing)
            Assert.Equal({"2800", "2810"}, Spalte("SELECT KontoNr FROM ObjKanzleiKontenstamm ORDER BY KontoNr"))
            frm.tscmdNextDS_Click(Nothing, Nothing)
            Beantworten("MessageBoxForm", "Yes")
            frm.tscmdLoeschen_Click(Nothing, Nothing)
            Assert.Equal({"2800"}, Spalte("SELECT KontoNr FROM ObjKanzleiKontenstamm"))
            Assert.Equal("2800", frm.Controls.Find("SelKtoNr", True)(0).Text)
        End Using
    End Sub

    ' A change to an account that already exists in a following year is carried into that year when the form closes
    ' and the user agrees; other accounts of that year stay as they are.
    <Fact>
    Public Sub Aenderung_GehtBeimSchliessenInsFolgejahr()
        Konto(2024, "2800", "Bank")
        Konto(2025, "2800", "Bank")
        Konto(2025, "2810", "Sparbuch")
        Dim frm = Öffnen()
        Dim inp = frm.Controls.Find("inpKontoBezeichnung", True)(0)
        inp.Focus()
        Eingeben(frm, "inpKontoBezeichnung", "Hausbank")
        frm.Controls.Find("inpKontoAnmerkung1", True)(0).Focus()
        Beantworten("MessageBoxForm", "Yes")
        frm.Close()
        Assert.Equal({"2024|Hausbank", "2025|Hausbank", "2025|Sparbuch"}, Spalte("SELECT KontoJJ, KontoBezeichnung FROM ObjKanzleiKontenstamm ORDER BY KontoJJ, KontoNr"))
    End Sub
End Class
