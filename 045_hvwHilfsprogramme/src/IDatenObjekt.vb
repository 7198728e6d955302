''' <summary>
''' Contract for data records that a DataExchanger deletes and restores, reporting name, address and
''' validity.
''' </summary>
Public Interface IDatenObjekt
    Sub Delete(ByVal _exchanger As DataExchanger)
    Sub Restore(ByVal _exchanger As DataExchanger)
    Function GetNameVonDatenObjekt() As String
    Function GetAnschriftVonDatenObjekt() As String
    ReadOnly Property IsValid As Boolean
End Interface
