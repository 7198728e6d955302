' Lets the user enter a new two-part position number and checks it against a table of existing
' positions before returning it. The caller supplies that table through setData before OK is
' pressed, because both lookup functions build a DataView over it. On OK, cmdOK_Click runs the
' lookups, then copies the entered numbers into public fields and closes the form, so the caller
' reads neuPos1, neuPos2 and PosVorhanden afterwards.
Imports InputFeld.InputField
Imports quariRa
Public Class frmÖNORMneu
    Inherits hvwStandardForm
    ''' <summary>
    ''' Existing positions, searched by the AbrPosBkPos1 and AbrPosBkPos2 columns.
    ''' </summary>
    Dim PosData As DataTable
    ''' <summary>
    ''' Both stay 0 if the matching text box is left empty.
    ''' </summary>
    Public neuPos1 As Integer = 0
    Public neuPos2 As Integer = 0
    ''' <summary>
    ''' Only ever set to True here, and the form still closes afterwards, so the caller must check
    ''' it before using neuPos1 and neuPos2.
    ''' </summary>
    Public PosVorhanden As Boolean = False


    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
    End Sub

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Try
            MyBase.init(nf)
            err.DllName = "elroFen"
        Catch ex As Exception
            err.ProgrammName = "frmÖNORMneu, in init()"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Sub setData(data As DataTable)
        Try
            PosData = data
        Catch ex As Exception
            err.ProgrammName = "frmÖNORMneu, in setData"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub frmÖNORMneu_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ToolBar.Visible = False
            ' Multiplies the current font size by the shared scale factor, for example 8 with a
            ' factor of 1.25 gives 10.
            Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * System.Convert.ToSingle(Info.ScaleFaktor))
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Catch ex As Exception
            err.ProgrammName = "frmÖNORMneu, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function checkPos1vorhanden() As Boolean
        Try
            Dim view As DataView
            view = New DataView(PosData)
            view.Sort = "AbrPosBkPos1"

            Dim row As Integer
            ' Find returns the row index of a match or -1, so any negative value means the first
            ' part is not present.
            row = view.Find(SelPos1.Text)
            If row < 0 Then
                view = Nothing
                Return False
            Else
                view = Nothing
                Return True
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÖNORMneu, in checkPos1vorhanden"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    Private Function checkPosVorhanden() As Boolean
        Try
            Dim view As DataView
            view = New DataView(PosData)
            view.Sort = "AbrPosBkPos1, AbrPosBkPos2"

            Dim row As Integer
            ' The key values must follow the order of the sort columns: the first part, then the
            ' second part.
            row = view.Find(New String() {SelPos1.Text, SelPos2.Text})
            view = Nothing
            If row < 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÖNORMneu, in checkPosVorhanden"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function


    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles cmdAbbruch.Click

        Me.Close()
    End Sub

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        Try
            ' For example, a second part of "0" formats as "000", which skips the first-part check
            ' and goes straight to the duplicate check. A second part of "5" formats as "005" and
            ' requires that the first part already exists.
            If Not checkPos1vorhanden = True And Format(CLng(SelPos2.Text), "000") <> "000" Then
                ' sollte eine Pos1+Pos2 einge geben werden, aber keine Pos1 000 (noch) existent ist 
                ' dann wird eine Fehlermeldung ausgegeben
                Info.NotifyService.ShowBalloonTip(5000, "ÖNORM Röm.Position nicht existent", "Sie möchten eine neue ÖNORM-ABC-Position: """ + Format(CLng(SelPos1.Text), "000") + " " + Format(CLng(SelPos2.Text), "000") + """ eröffnen." + vbNewLine + "Sie müssen jedoch zuvor die römische Position: """ + Format(CLng(SelPos1.Text), "000") + " 000"" eröffnen.", ToolTipIcon.Info)

            Else
                ' kein Problem, gehe weiter
                ' sollte die nun einge gebene Pos1/2 bereits vorhanden sein, dann wird eine Fehlermeldung ausgegeben
                If checkPosVorhanden() = True Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Sie möchten eine neue ÖNORM-ABC-Position: """ + Format(CLng(SelPos1.Text), "000") + " " + Format(CLng(SelPos2.Text), "000") + """ eröffnen." + vbNewLine + "Es existiert jedoch bereits eine solche Position.", ToolTipIcon.Error)
                    PosVorhanden = True
                End If
                ' Text is converted to Integer on assignment.
                If SelPos1.Text <> "" Then
                    neuPos1 = SelPos1.Text
                End If
                If SelPos2.Text <> "" Then
                    neuPos2 = SelPos2.Text
                End If
                Me.Close()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÖNORMneu, in cmdOK_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
