' ÖNORM-Rücklagenabrechnung: wie die Langfassung, aber nur die Bk-Blöcke, die in die Rücklage münden (BkAntAnReserven 1);
' die Summen je Block als AbrArt 17 ("ÖNORM-Rücklagenabrechnung" in frmBkAbrErgDruck).
Public Class frmRücklagen
    Inherits frmLangfassung

    Public Sub New()
        AbrArt = 17
        BlockBedingung = " AND BkAntAnReserven = 1"
        Vorlage = "ÖNORM Rücklage"
        Text = "ÖNORM-Rücklagenabrechnung"
    End Sub
End Class
