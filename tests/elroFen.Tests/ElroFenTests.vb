Imports System.Globalization
Imports System.Threading
Imports elroFen
Imports hvwDBCon
Imports Xunit

' The position masters as the main window opens them: New, then FormÖffnen puts them into a tab (init(Info), Load).
Public Class ElroFenTests
    Implements IDisposable
    ''' <summary>
    ''' A new folder is created for each test instance, as in the other test classes.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' Info has no template path here, unlike the rent roll tests.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    ''' <summary>
    ''' The de-AT culture applies to the test thread that creates and drives the forms.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    ''' <summary>
    ''' The constraint lets T be created with New and gives access to funktionen. The form's own
    ''' Text is passed as the caption.
    ''' </summary>
    Private Function Öffnen(Of T As {quariRa.hvwStandardForm, New})() As T
        Dim frm As New T, tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.Text)
        Return frm
    End Function

    Private Shared Function Text(frm As Form, name As String) As String
        ' Throws if no control has that name.
        Return frm.Controls.Find(name, True)(0).Text
    End Function

    ' What a user types into a bound field reaches the row when the field is left.
    Private Shared Sub Eingeben(frm As Form, feld As String, wert As String)
        Dim inp = frm.Controls.Find(feld, True)(0)
        inp.Text = wert
        ' WriteValue pushes the text into the data source of the field's first binding at once, as
        ' leaving the field would.
        inp.DataBindings(0).WriteValue()
    End Sub

    Private Function Zeilen(sql As String) As String()
        ' Each row's values are joined with "|". DBNull and empty strings both give nothing
        ' between the bars, as in "2|F||||…".
        Return mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    <Fact>
    Public Sub BkBlock_NeuUndText()
        ' The seeded block 2010 has BkRechtsbereich 1. The new block is expected to get 0.
        mand.abfrageAusführen("INSERT INTO AbrPosBkBlöcke (BkBlockPos, BkBlockText, BkBlockSchlPos, BkAntAnReserven, BkBlockArt, BkBlockUebPosten, BkBlockABC, BkRechtsbereich) VALUES (2010, 'Betriebskosten', 1, 0, 0, 0, 0, 1)")
        Using frm = Öffnen(Of frmBkBlockPosStamm)()
            Assert.Equal("Betriebskosten", Text(frm, "lblBkBlockText"))
            Beantworten("sylavoMessageBox", "cmdOK", "inpText=2020")
            ' The handlers are called directly with Nothing arguments. The input box answer "2010"
            ' or "2020" becomes the new block number.
            frm.tscmdNeu_Click(Nothing, Nothing)
            Assert.Equal("2020", Text(frm, "SelBkPos"))
            Eingeben(frm, "inpBkBlockText", "Lift")
            frm.tscmdSpeichern_Click(Nothing, Nothing)
            Assert.Equal({"2010|Betriebskosten|1", "2020|Lift|0"}, Zeilen("SELECT BkBlockPos, BkBlockText, BkRechtsbereich FROM AbrPosBkBlöcke ORDER BY BkBlockPos"))
        End Using
    End Sub

    ' The block's charge item for the later settlement is chosen from the settlement items ("number - text").
    <Fact>
    Public Sub BkBlock_NachverrechnungspostenWirdGespeichert()
        mand.abfrageAusführen("INSERT INTO AbrPosBkBlöcke (BkBlockPos, BkBlockText, BkBlockSchlPos, BkAntAnReserven, BkBlockArt, BkBlockUebPosten, BkBlockABC, BkRechtsbereich) VALUES (2010, 'Betriebskosten', 1, 0, 0, 0, 0, 1)")
        ' Item 21 has PoArtKennz 21 and item 1 has 1. Only the first is expected in the list.
        mand.abfrageAusführen("INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoArtKennz) VALUES (21, 'BK-Nachv', 21)")
        mand.abfrageAusführen("INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoArtKennz) VALUES (1, 'Miete', 1)")
        Using frm = Öffnen(Of frmBkBlockPosStamm)()
            Dim cmb = CType(frm.Controls.Find("cmbPostenNrNachverrech", True)(0), ComboBox)
            ' "0 - Keine Definition" comes first, ahead of the items that qualify.
            Assert.Equal({"0 - Keine Definition", "21 - BK-Nachv"}, cmb.Items.Cast(Of String).ToArray())
            cmb.SelectedIndex = 1
            ' The value is in the table right after the selection changes, without a save click.
            Assert.Equal({"21"}, Zeilen("SELECT BkBlockUebPosten FROM AbrPosBkBlöcke"))
        End Using
    End Sub

    <Fact>
    Public Sub OENORM_NeuePositionUnterRoemPosition()
        ' Rows are inserted by position: Roman position, sub position, text.
        mand.abfrageAusführen("INSERT INTO AbrPosBkAbr VALUES (1, 0, 'Betriebskosten')")
        mand.abfrageAusführen("INSERT INTO AbrPosBkAbr VALUES (1, 1, 'Wasser')")
        Using frm = Öffnen(Of frmÖNORMPosStamm)()
            Assert.Equal({"001", "000", "Betriebskosten"}, {Text(frm, "SelPos1"), Text(frm, "SelPos2"), Text(frm, "lblPos1")})
            ' a sub position needs its Roman position: 2/1 is refused, 1/2 is added
            Beantworten("frmÖNORMneu", "cmdOK", "SelPos1=2", "SelPos2=1")
            ' This second answer is given for the same click as the refused OK.
            Beantworten("frmÖNORMneu", "cmdAbbruch")
            frm.tscmdNeu_Click(Nothing, Nothing)
            Beantworten("frmÖNORMneu", "cmdOK", "SelPos1=1", "SelPos2=2")
            frm.tscmdNeu_Click(Nothing, Nothing)
            ' A new sub position starts with the text "Neuer Posten" until it is edited and saved.
            Assert.Equal({"001", "002", "Neuer Posten"}, {Text(frm, "SelPos1"), Text(frm, "SelPos2"), Text(frm, "lblPos2")})
            Eingeben(frm, "inpAbrPosBkPosText", "Müll")
            frm.tscmdSpeichern_Click(Nothing, Nothing)
            Assert.Equal({"1|0|Betriebskosten", "1|1|Wasser", "1|2|Müll"}, Zeilen("SELECT * FROM AbrPosBkAbr ORDER BY AbrPosBkPos1, AbrPosBkPos2"))
        End Using
    End Sub

    ' Deleting a Roman position deletes its positions with it.
    <Fact>
    Public Sub OENORM_RoemPositionLoeschtIhreGruppe()
        For Each zeile In {"1, 0, 'Betriebskosten'", "1, 1, 'Wasser'", "2, 0, 'Heizung'"}
            mand.abfrageAusführen("INSERT INTO AbrPosBkAbr VALUES (" & zeile & ")")
        Next
        Using frm = Öffnen(Of frmÖNORMPosStamm)()
            ' The Yes answers the delete confirmation. The shown position is Roman position 1.
            Beantworten("MessageBoxForm", "Yes")
            frm.tscmdLoeschen_Click(Nothing, Nothing)
            ' Position 1 goes together with its sub position 1/1, and position 2 remains.
            Assert.Equal({"2|0|Heizung"}, Zeilen("SELECT * FROM AbrPosBkAbr"))
        End Using
    End Sub

    ' An empty HV7 chart gets its default positions; a new position is added and shown.
    <Fact>
    Public Sub BilanzHV7_GrundstockUndNeu()
        Using frm = Öffnen(Of frmAlteBilanzPosStamm)()
            ' Opening the empty HV7 chart alone creates 13 default rows.
            Assert.Equal(13, Zeilen("SELECT * FROM BilanzPosHV7").Length)
            Assert.Equal("A K T I V A", Text(frm, "lblBilPosText"))
            Beantworten("frmAlteBilanzPosNeu", "cmdOK", "SelBilHv7Pos1=1", "SelBilHv7Pos2=1", "SelBilHv7Pos3=5")
            frm.tscmdNeu_Click(Nothing, Nothing)
            Eingeben(frm, "inpBilHv7PosText", "Gebäude")
            frm.tscmdSpeichern_Click(Nothing, Nothing)
            Assert.Equal({"1|1|5|Gebäude"}, Zeilen("SELECT * FROM BilanzPosHV7 WHERE BilHv7Pos3 > 0"))
        End Using
    End Sub

    ' An empty balance sheet chart is filled with the default positions once the user agrees; a new position is added.
    <Fact>
    Public Sub BilanzGuV_GrundstockUndNeu()
        ' The Yes is given before opening, because the prompt to fill the empty chart appears
        ' during the open.
        Beantworten("MessageBoxForm", "Yes")
        Using frm = Öffnen(Of frmBilanzPosStamm)()
            Assert.Equal(96, Zeilen("SELECT * FROM BilanzPos").Length)
            ' The letter and the Roman number are entered in lower case.
            Beantworten("frmBilanzPosNeu", "cmdOK", "cmbBilPosAktPass=Aktiva", "SelBilPosAbc=b", "SelBilPosRöm=iv", "SelBilPosArab=9")
            frm.tscmdNeu_Click(Nothing, Nothing)
            ' They come back as upper case: b becomes B and iv becomes IV, in both the fields and
            ' the row.
            Assert.Equal({"IV", "9", "Neue Position"}, {Text(frm, "SelBilPosRöm"), Text(frm, "SelBilPosArab"), Text(frm, "lblBilPosText")})
            Assert.Equal({"1|B|IV|9||Neue Position"}, Zeilen("SELECT * FROM BilanzPos WHERE BilPosText = 'Neue Position'"))
        End Using
    End Sub

    ' Leaving a level's field finds that level's heading; an unknown code keeps the shown position.
    <Fact>
    Public Sub BilanzGuV_SucheNachEbene()
        Beantworten("MessageBoxForm", "Yes")
        Using frm = Öffnen(Of frmBilanzPosStamm)()
            Dim abc = frm.Controls.Find("SelBilPosAbc", True)(0)
            ' Moving the focus to SelBilPosRöm is what runs the lookup for the level just typed.
            abc.Focus()
            abc.Text = "A"
            frm.Controls.Find("SelBilPosRöm", True)(0).Focus()
            Assert.Equal("Anlagevermögen:", Text(frm, "lblBilPosText"))
            abc.Focus()
            abc.Text = "X"
            frm.Controls.Find("SelBilPosRöm", True)(0).Focus()
            ' An unknown letter X is reset to A, and the heading stays.
            Assert.Equal({"A", "Anlagevermögen:"}, {abc.Text, Text(frm, "lblBilPosText")})
        End Using
    End Sub
End Class
