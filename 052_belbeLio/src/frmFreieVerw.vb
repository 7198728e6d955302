''' <summary>
''' Edits the free-use texts of one object. On load it reads that object's rows from
''' ObjFreieVerwendung and fills each TextBox on the form, pairing the boxes with text numbers that
''' count down from 10 in Me.Controls order. Leaving a box or clicking OK writes every box back
''' through the same view and connection. init must run before the form loads. Read-only access
''' locks the form.
''' </summary>
Public Class frmFreieVerw

    Dim Info As hvwZwInfo.hvwZwInfo
    Dim err As New hvwAllgError.hvwAllgError
    Dim funktionen As New quariRa.quariRa
    Dim OoFreiCon As New hvwDBCon.hvwDBConNET
    Dim OoFreiData As DataTable, OoFreiView As DataView

    Public Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
       OoFreiCon.schließen
    End Sub

    Private Sub DatenSpeichern()

        Dim row As DataRow
        Dim Nr As Integer = 10
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is TextBox Then
                ' The same filtered view finds the row for this box, so load and save must walk
                ' the controls in the same order. For example, the first TextBox maps to 10 and
                ' the second to 9.
                OoFreiView.RowFilter = "FrTextNr = " & Nr
                If OoFreiView.Count = 0 Then
                    ' An empty box creates no row, but an existing row is overwritten even with
                    ' empty text.
                    If Not (ctl.Text = "") Then
                        row = OoFreiData.NewRow()
                        row.Item("FrObjNr") = Info.ObjektNummer
                        row.Item("FrTextNr") = Nr
                        row.Item("FrText") = ctl.Text
                        OoFreiData.Rows.Add(row)
                    End If
                Else
                    OoFreiView(0).Item("FrText") = ctl.Text
                End If
                Nr = Nr - 1
            End If
        Next
        ' Ends any pending edit so that update sends the latest values.
        Me.BindingContext(OoFreiData).EndCurrentEdit()
        OoFreiCon.update()

    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        DatenSpeichern()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub frmFreieVerw_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        OoFreiCon.pfad = Info.HvDbPfadMand

        ' Formatierungen entsprechend Größenverhältnis
        Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * Info.ScaleFaktor)
        Me.AutoScaleMode = AutoScaleMode.Font

        OoFreiData = OoFreiCon.abfrageAusführen("SELECT * FROM ObjFreieVerwendung WHERE FrObjNr = " & Info.ObjektNummer)
        OoFreiView = New DataView(OoFreiData)
        OoFreiView.Sort = "FrTextNr"

        Dim Nr As Integer = 10
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is TextBox Then
                ' Each Leave saves all boxes, not only the one that was left.
                AddHandler ctl.Leave, AddressOf DatenSpeichern

                OoFreiView.RowFilter = "FrTextNr = " & Nr
                If Not (OoFreiView.Count = 0) Then
                    ctl.Text = OoFreiView(0).Item("FrText")
                Else
                    ctl.Text = ""
                End If
                Nr = Nr - 1
            End If
        Next

        If Info.Zugriffsrecht.ObjStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then

            funktionen.nurLesen(Me)

        End If

    End Sub

End Class
