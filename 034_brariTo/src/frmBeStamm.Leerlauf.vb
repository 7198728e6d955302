' Detects inactivity on this form: OnIdle stamps when idling began and a timer handler counts
' ticks; once either reaches 60, data is saved once and an idle flag is set. A message filter
' resets both on user input and refreshes the form when leaving idle.
Imports quariRa.AllgModul
Imports quariRa.AllgDatenbankfunktionen
Imports System.Data.SqlClient
Imports System.Threading

Partial Public Class frmBeStamm
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

    Private Sub Timer_Exipred(sender As Object, e As EventArgs)

        If (Debugger.IsAttached Or Info.LizenzNummer = 2127) = True Or Info.UserNr = 0 Then

            If (DateTime.Now - _wentIdle).TotalSeconds >= 60 Then
                ' The flag limits the save to the first tick past the threshold.
                If _idleIsOn = False Then
                    DatenSpeichern()
                End If
                _idleIsOn = True
            End If

            ' Counts ticks since the filter last reset it, independently of the timestamp.
            If Interlocked.Increment(_idleTicks) >= 60 Then
                If _idleIsOn = False Then
                    DatenSpeichern()
                End If
                _idleIsOn = True
            End If

        Else
            Exit Sub
        End If

    End Sub

    Private Sub Application_OnIdle(sender As Object, e As EventArgs)
        If (Debugger.IsAttached Or Info.LizenzNummer = 2127) = True Or Info.UserNr = 0 Then
            _wentIdle = DateTime.Now
        Else
            Exit Sub
        End If
    End Sub

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage

        If (Debugger.IsAttached Or Info.LizenzNummer = 2127) = True Or Info.UserNr = 0 Then
            If FormGeladen Then  'Damit nicht bereits am Anfang aktiv
                ' Closing stops the timer on the next filtered message.
                If _isClosing Then
                    _timer.Stop()
                    _timer.Enabled = False
                    _timer.Dispose()
                    _idleIsOn = False
                Else
                    If Not InAutoRefresh Then
                        If isUserInput(m) Then
                            If _idleIsOn Then
                                Call AutoRefresh()
                                lblAltEinzug.Text &= "  ;  zuletzt gemessene Idle-Time: " & _idleTicks & " Sekunden"
                                _idleIsOn = False
                            End If
                            ' MaxValue makes the elapsed time negative, so the 60-second check
                            ' stays false until OnIdle stamps again.
                            _wentIdle = DateTime.MaxValue
                            _idleTicks = 0
                        End If
                    End If
                    ' Every path returns False, the others by default, so no message is consumed.
                    Return False
                End If

            End If
        Else
            Exit Function
        End If
    End Function
End Class
