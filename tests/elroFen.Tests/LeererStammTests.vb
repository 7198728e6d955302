Imports elroFen
Imports Xunit

' The position masters of a new data folder are empty: each opens without an error and takes its first position.
Partial Public Class ElroFenTests
    ' Runs what the user does and gives the captions of the message boxes it showed, each closed.
    Private Shared Function Meldungen(vorgang As Action) As List(Of String)
        Dim texte As New List(Of String)
        ' The handler checks visible forms, not modal ones. It records each box's caption and
        ' closes it.
        Dim h As EventHandler = Sub()
                                    For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.GetType().Name = "MessageBoxForm").ToList()
                                        texte.Add(f.Text)
                                        f.Close()
                                    Next
                                End Sub
        ' The handler is attached only while vorgang runs, so only boxes shown by this action are
        ' collected.
        AddHandler Application.Idle, h
        vorgang()
        RemoveHandler Application.Idle, h
        Return texte
    End Function

    <Fact>
    Public Sub BkBlock_ErsteInLeeremStamm()
        ' An empty list means no message box appeared while opening the empty master and creating
        ' its first block.
        Assert.Empty(Meldungen(Sub()
                                   Using frm = Öffnen(Of frmBkBlockPosStamm)()
                                       Beantworten("sylavoMessageBox", "cmdOK", "inpText=2010")
                                       frm.tscmdNeu_Click(Nothing, Nothing)
                                       Assert.Equal("2010", Text(frm, "SelBkPos"))
                                   End Using
                               End Sub))
        ' The new block is checked after the form is closed.
        Assert.Equal({"2010"}, Zeilen("SELECT BkBlockPos FROM AbrPosBkBlöcke"))
    End Sub

    <Fact>
    Public Sub OENORM_ErsteInLeeremStamm()
        Assert.Empty(Meldungen(Sub()
                                   Using frm = Öffnen(Of frmÖNORMPosStamm)()
                                       ' Roman position 1 with sub position 0 is accepted in the
                                       ' empty master.
                                       Beantworten("frmÖNORMneu", "cmdOK", "SelPos1=1", "SelPos2=0")
                                       frm.tscmdNeu_Click(Nothing, Nothing)
                                       Assert.Equal({"001", "000"}, {Text(frm, "SelPos1"), Text(frm, "SelPos2")})
                                   End Using
                               End Sub))
        ' The first row keeps the default text "Neuer Posten", since nothing is typed.
        Assert.Equal({"1|0|Neuer Posten"}, Zeilen("SELECT * FROM AbrPosBkAbr"))
    End Sub
End Class
