Public Class Buchung
End Class
Public Interface IBuchung
End Interface
Public Class Sachbuchung
End Class
Public Class BuchungsJournalNeu
End Class
Public Class frmBuJournalDruck
Inherits quariRa.hvwStandardForm
End Class
