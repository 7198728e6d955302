Imports InputFeld

Partial Public Class frmBeStamm
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

End Class
