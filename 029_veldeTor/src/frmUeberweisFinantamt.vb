''' <summary>
''' Empty form class with no members, fields or event handlers.
''' </summary>
Public Class frmUeberweisFinantamt
End Class
