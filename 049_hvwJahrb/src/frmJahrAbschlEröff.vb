Imports hvwDbAccessor
Imports JetOleDb

''' <summary>
''' Jahresabschluss-/Eröffnungsbuchung: the balance of each account and object of the year is closed on 31.12. where the
''' account master gives a closing type, an Aufwand/Erlös account (1) against its GuV account, a balance account (2)
''' against its SBK account (both KontoSbkGuvKontoNr), with one collective booking a counter account and object. Balance
''' accounts are opened on 01.01. of the next year against their EBK account (KontoEbkKontoNr). A repeated run first
''' removes the bookings of the earlier one. Both years' booking tables must exist ("Neues Buchungsjahr erstellen").
''' </summary>
Public Class frmJahrAbschlEröff
    Inherits quariRa.hvwStandardForm

    Friend WithEvents inpBuJahr As New InputFeld.InputField With {.Name = "inpBuJahr", .FeldType = InputFeld.InputField.EFeldType.Text, .MaxWert = 4, .Location = New Point(220, 60)}
    Friend WithEvents cmdOk As New Button With {.Name = "cmdOk", .Text = "Buchungen erstellen", .Location = New Point(12, 96), .Width = 180}
    Friend WithEvents lblAnzBuchungen As New Label With {.Name = "lblAnzBuchungen", .Location = New Point(220, 100), .AutoSize = True}
    Private db As DbAccessor

    Public Sub New()
        Controls.AddRange({inpBuJahr, cmdOk, lblAnzBuchungen, New Label With {.Text = "abzuschließendes Buchungsjahr:", .Location = New Point(12, 63), .AutoSize = True}})
    End Sub

    Private Sub frmJahrAbschlEröff_Load(sender As Object, e As EventArgs) Handles Me.Load
        err.DllName = "hvwJahrÜb"
        MenuBar.Visible = False
        ToolBar.Visible = False
        inpBuJahr.Text = Info.Buchungsjahr - 1
        If Info.Zugriffsrecht.Jahreswechsel = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True
            Dim jahr As Integer = Val(inpBuJahr.Text)
            db = New DbAccessor(Info.HvDbPfadMand, False, err)
            If Not (db.DoesTableExist("ObjKanzleiBuchungen" & jahr) And db.DoesTableExist("ObjKanzleiBuchungen" & (jahr + 1))) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Die Buchungsjahre " & jahr & " und " & (jahr + 1) & " müssen angelegt sein (Neues Buchungsjahr erstellen).", ToolTipIcon.Error)
                Exit Sub
            End If
            lblAnzBuchungen.Text = Buchen(jahr)
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Abschluss " & jahr & " und Eröffnung " & (jahr + 1) & " wurden gebucht.", ToolTipIcon.Info)
        Catch ex As Exception
            err.ProgrammName = "frmJahrAbschlEröff, in cmdOkClick"
            err.VbStandardFehler(ex)
        Finally
            If db IsNot Nothing Then db.DbClose()
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>Books the closing and opening entries of the year and returns their number.</summary>
    Private Function Buchen(jahr As Integer) As Integer
        Dim alt As String = "ObjKanzleiBuchungen" & jahr
        ÄndernOderFehler("DELETE FROM " & alt & " WHERE BuArt IN ('90', '96', '97')")
        ÄndernOderFehler("DELETE FROM ObjKanzleiBuchungen" & (jahr + 1) & " WHERE BuArt IN ('94', '95')")
        Dim konten As DataTable = db.GetDatenAsDataTable("SELECT * FROM ObjKanzleiKontenstamm")
        Dim salden As DataTable = db.GetDatenAsDataTable("SELECT BuObjNr, BuKontoNr, SUM(IIf(BuSH = 'H', BuBetrag, -BuBetrag)) AS Saldo FROM " & alt &
                                                         " GROUP BY BuObjNr, BuKontoNr ORDER BY BuObjNr, BuKontoNr")
        Dim buchungen As New List(Of ObjKanzleiBuchungen)
        Dim sammel As New Dictionary(Of String, ObjKanzleiBuchungen)
        For Each zeile As DataRow In salden.Rows
            Dim saldo As Decimal = If(zeile.IsNull("Saldo"), 0, zeile("Saldo"))
            Dim konto As DataRow = konten.Select("KontoJJ = " & jahr & " AND KontoNr = '" & Replace(zeile("BuKontoNr"), "'", "''") & "'").FirstOrDefault()
            If saldo = 0 OrElse konto Is Nothing OrElse konto.IsNull("KontoAbschlArt") Then Continue For
            Dim art As Integer = konto("KontoAbschlArt")
            Dim gegenKonto As String = konto("KontoSbkGuvKontoNr").ToString
            If (art <> 1 And art <> 2) OrElse gegenKonto = "" Then Continue For
            Dim objNr As Integer = zeile("BuObjNr")
            buchungen.Add(Buchung(New AbschlussEinzelbuchung(jahr), objNr, zeile("BuKontoNr"), -saldo, gegenKonto))
            Sammeln(sammel, New AbschlussSammelbuchung(jahr, objNr, art = 2), objNr, gegenKonto, saldo)
            If art = 2 Then
                Dim ebkKonto As String = konto("KontoEbkKontoNr").ToString
                buchungen.Add(Buchung(New EröffnungEinzelbuchung(jahr + 1), objNr, zeile("BuKontoNr"), saldo, ebkKonto))
                Sammeln(sammel, New EröffnungSammelbuchung(jahr + 1, objNr), objNr, ebkKonto, -saldo)
            End If
        Next
        buchungen.AddRange(sammel.Values.Where(Function(b) b.BuBetrag <> 0).Select(Function(b) Buchung(b, b.BuObjNr, b.BuKontoNr, b.BuBetrag, "")))
        For Each b In buchungen
            Dim felder = GetType(ObjKanzleiBuchungen).GetProperties()
            ÄndernOderFehler("INSERT INTO ObjKanzleiBuchungen" & b.BuDatum.Year & " (" & String.Join(", ", felder.Select(Function(f) f.Name)) & ") VALUES (" &
                             String.Join(", ", felder.Select(Function(f) "?")) & ")", felder.Select(Function(f) New OleDbParameter(f.Name, f.GetValue(b))).ToArray())
        Next
        Return buchungen.Count
    End Function

    ''' <summary>Fills a booking; betrag is signed, Haben positive. BuNr is the booking type, which keeps the key unique per account and day.</summary>
    Private Function Buchung(b As ObjKanzleiBuchungen, objNr As Integer, kontoNr As String, betrag As Decimal, gegenKonto As String) As ObjKanzleiBuchungen
        b.BuObjNr = objNr
        b.BuKontoNr = kontoNr
        b.BuBetrag = Math.Abs(betrag)
        b.BuSH = If(betrag > 0, "H", "S")
        b.BuGegKontoNr = gegenKonto
        b.BuNr = CInt(b.BuArt)
        b.Zeitstempel = Now
        Return b
    End Function

    ' Adds betrag (Haben positive) to the collective booking of the object on the counter account; BuBetrag keeps the signed sum until it is booked.
    Private Sub Sammeln(sammel As Dictionary(Of String, ObjKanzleiBuchungen), neu As ObjKanzleiBuchungen, objNr As Integer, gegenKonto As String, betrag As Decimal)
        Dim schlüssel As String = objNr & "|" & gegenKonto & "|" & neu.BuArt
        If Not sammel.ContainsKey(schlüssel) Then
            neu.BuObjNr = objNr
            neu.BuKontoNr = gegenKonto
            sammel.Add(schlüssel, neu)
        End If
        sammel(schlüssel).BuBetrag += betrag
    End Sub

    Private Sub ÄndernOderFehler(sql As String, Optional werte As OleDbParameter() = Nothing)
        If Not db.ChangeDaten(sql, werte) Then Throw New InvalidOperationException(err.DbConErrorMsg)
    End Sub
End Class
