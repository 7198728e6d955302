Public Class BkAbrInVoProBlockPos
    Public Sub New(a As AuswahlObjBeBn.Auswahl, i As hvwZwInfo.hvwZwInfo, j As Integer)
    End Sub
    Public ErrorString As String
    Public NeuerVorschreibungsBetrag As Decimal
    Public VorschreibungsMwstProzent As Decimal
    Public PostenNummer As Integer
    Public Function GetAbrechnugsSummenProBlockposition(b As Boolean) As DataTable
        Return Nothing
    End Function
    Public Sub AbrVerarbeitungProBlock(z As DataRow, j As Integer)
    End Sub
End Class
