''' <summary>
''' Turns an object number into a string, left-padded with zeros to the configured MaxObjNrLength.
''' </summary>
Public Module modObjAufbau

    Function sObjNrInDBNr(ByVal iObjNr As Integer) As String
        sObjNrInDBNr = CStr(iObjNr).PadLeft(GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength, "0"c)
    End Function

End Module
