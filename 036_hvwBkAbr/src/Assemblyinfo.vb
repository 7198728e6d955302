Imports System.Reflection
Imports System.Runtime.InteropServices

' Allgemeine Informationen über eine Assembly werden über die folgenden 
' Attribute gesteuert. Ändern Sie diese Attributwerte, um die mit einer Assembly
' verknüpften Informationen zu modifizieren.

<Assembly: ComVisible(False)> 
