' Holds a serializable Hashtable, created empty by the constructor, for client activation keys.
Option Explicit On
Option Strict On

Imports System.Collections

<Serializable()>
Public Class ActivatedClients
    'Neue Tabelle für activated client
    Public ClientActivationKeyTable As Hashtable

    Public Sub New()
        ClientActivationKeyTable = New Hashtable
    End Sub
End Class
